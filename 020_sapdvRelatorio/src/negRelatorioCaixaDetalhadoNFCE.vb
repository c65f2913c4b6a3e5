' Builds the detailed NFC-e cash report from a basRelatorioCaixaDetalhadoNFCE and sends it to the
' printer or preview, to a PDF file, or to a delimited text file. Printing and PDF both go through
' fnMontaImpressao, which pairs one fixed page layout from fnMontaEstrutura (logo, frame, header
' labels, column titles) with per-page content from fnMontaDados. fnMontaDados opens each page
' through fnMontaPagina, fills rows into whichever page is last, and ends with three totals rows
' on the final page. An optional mode starts a new page whenever the description changes and
' closes each group with a subtotal. The text export skips the layout and writes one line per data
' row.
Imports System.Drawing
Imports System.IO
Imports Impressao

Public Class negRelatorioCaixaDetalhadoNFCE

#Region "Atributos"

    ''' <summary>
    ''' Document built by the most recent print or PDF call. It is replaced on each call and is not
    ''' cleared afterwards.
    ''' </summary>
    Private objImpressao As basImpressao
    ''' <summary>
    ''' Printing helper created fresh inside each print or PDF call and set back to Nothing once the
    ''' output has been sent.
    ''' </summary>
    Private objNegImpressao As NegImprimir

    ''' <summary>
    ''' Most counted lines a page may hold before fnMontaDados opens a new one. In break mode two of
    ''' them are kept free for the group's closing rows.
    ''' </summary>
    Private Const CONST_IntQtdLinhas As Integer = 52
    ''' <summary>
    ''' Both margins are handed to the print configuration in fnMontaImpressao and apply to every
    ''' page.
    ''' </summary>
    Private Const CONST_BordaEsquerda As Single = 5
    Private Const CONST_BordaSuperior As Single = 5

#End Region

#Region "Impressão"

    ''' <summary>
    ''' Prints or previews without page breaks by description by passing False to the three-argument
    ''' overload.
    ''' </summary>
    Friend Sub sbImprimir(ByVal p_objRelatorioCaixaDetalhadoNFCE As basRelatorioCaixaDetalhadoNFCE, ByVal p_blnVisualizar As Boolean)

        Try

            Call sbImprimir(p_objRelatorioCaixaDetalhadoNFCE, p_blnVisualizar, False)

        Catch ex As Exception
            Throw ex
        End Try

    End Sub

    ''' <summary>
    ''' Builds the whole document first and only then passes it to NegImprimir. An exception while
    ''' building therefore stops before anything is printed. p_blnVisualizar ends up in
    ''' Configuracao.Preview.
    ''' </summary>
    Friend Sub sbImprimir(ByVal p_objRelatorioCaixaDetalhadoNFCE As basRelatorioCaixaDetalhadoNFCE, ByVal p_blnVisualizar As Boolean, ByVal p_blnQuebraDePaginasPorTransicao As Boolean)

        Try

            objNegImpressao = New NegImprimir

            objImpressao = fnMontaImpressao(p_objRelatorioCaixaDetalhadoNFCE, p_blnVisualizar, p_blnQuebraDePaginasPorTransicao)

            objNegImpressao.sbImprimir(objImpressao)

            objNegImpressao = Nothing

        Catch ex As Exception
            Throw ex
        End Try

    End Sub

    ''' <summary>
    ''' Writes the PDF without page breaks by description by passing False to the three-argument
    ''' overload.
    ''' </summary>
    Friend Sub sbGerarPDF(ByVal p_objRelatorioCaixaDetalhadoNFCE As basRelatorioCaixaDetalhadoNFCE, ByVal p_strCaminho As String)

        Try

            Call sbGerarPDF(p_objRelatorioCaixaDetalhadoNFCE, p_strCaminho, False)

        Catch ex As Exception
            Throw ex
        End Try

    End Sub

    ''' <summary>
    ''' Reuses the same document builder as printing with Preview forced to False. ExibeDialogo is
    ''' still set to True inside fnMontaImpressao, so this path builds the same configuration as a
    ''' non-preview print except for the target path.
    ''' </summary>
    Friend Sub sbGerarPDF(ByVal p_objRelatorioCaixaDetalhadoNFCE As basRelatorioCaixaDetalhadoNFCE, ByVal p_strCaminho As String, ByVal p_blnQuebraDePaginasPorTransicao As Boolean)

        Try

            objNegImpressao = New NegImprimir

            objImpressao = fnMontaImpressao(p_objRelatorioCaixaDetalhadoNFCE, False, p_blnQuebraDePaginasPorTransicao)

            ' p_strCaminho is passed through unchanged. Creating the file is left to NegImprimir.
            objNegImpressao.sbImprimirPdf(objImpressao, p_strCaminho)

            objNegImpressao = Nothing

        Catch ex As Exception
            Throw ex
        End Try

    End Sub

    ''' <summary>
    ''' Exports the raw rows as delimited text. There are no pages, no subtotals and none of the
    ''' troco, devoluções or líquido totals that the printed report shows.
    ''' </summary>
    Friend Sub sbGerarTXT(ByVal p_objRelatorioCaixaDetalhadoNFCE As basRelatorioCaixaDetalhadoNFCE, ByVal p_strCaminho As String, ByVal p_chrSeparador As Char)

        Try

            ' Append is False, so an existing file at p_strCaminho is overwritten.
            ' Encoding.Unicode writes UTF-16 little-endian text with a byte-order mark.
            Using writer As New StreamWriter(p_strCaminho, False, System.Text.Encoding.Unicode)

            Dim strLinha As String

            ' Header field order must match the order the loop below appends the row values. The
            ' NFCE column is also the one the printed report titles "Nota".
            strLinha = "PDV" & p_chrSeparador &
                       "Data" & p_chrSeparador &
                       "Hora" & p_chrSeparador &
                       "NFCE" & p_chrSeparador &
                       "Descricao" & p_chrSeparador &
                       "Valor" & p_chrSeparador &
                       "Parcelas" & p_chrSeparador &
                       "NSU" & p_chrSeparador &
                       "NumeroCheque"

            writer.WriteLine(strLinha)

            ' With an empty Dados list the file contains only the header line.
            For intIndice As Integer = 0 To p_objRelatorioCaixaDetalhadoNFCE.Dados.Count - 1

                ' Each value is joined with & using its default string conversion. Valor therefore
                ' appears unformatted, unlike the monetary totals in the printed report.
                strLinha = p_objRelatorioCaixaDetalhadoNFCE.Dados(intIndice).PDV & p_chrSeparador
                strLinha = strLinha & p_objRelatorioCaixaDetalhadoNFCE.Dados(intIndice).Data & p_chrSeparador
                strLinha = strLinha & p_objRelatorioCaixaDetalhadoNFCE.Dados(intIndice).Hora & p_chrSeparador
                strLinha = strLinha & p_objRelatorioCaixaDetalhadoNFCE.Dados(intIndice).NFCE & p_chrSeparador
                strLinha = strLinha & p_objRelatorioCaixaDetalhadoNFCE.Dados(intIndice).Descricao & p_chrSeparador
                strLinha = strLinha & p_objRelatorioCaixaDetalhadoNFCE.Dados(intIndice).Valor & p_chrSeparador
                strLinha = strLinha & p_objRelatorioCaixaDetalhadoNFCE.Dados(intIndice).Parcelas & p_chrSeparador
                strLinha = strLinha & p_objRelatorioCaixaDetalhadoNFCE.Dados(intIndice).NSU & p_chrSeparador
                ' The last field has no trailing separator, so each line holds eight separators
                ' for nine fields.
                strLinha = strLinha & p_objRelatorioCaixaDetalhadoNFCE.Dados(intIndice).NumeroCheque
                writer.WriteLine(strLinha)

            Next

            writer.Close()

            End Using

        Catch ex As Exception
            Throw ex
        End Try

    End Sub

    ''' <summary>
    ''' Sets up a portrait page of height 297 and width 210 with fixed margins and the print dialog
    ''' enabled. It then attaches the shared page structure and the list of page data.
    ''' p_blnQuebraPorPagina turns on the description grouping in fnMontaDados.
    ''' </summary>
    Private Function fnMontaImpressao(ByVal p_objRelatorioCaixaDetalhadoNFCE As basRelatorioCaixaDetalhadoNFCE, ByVal p_blnVisualizar As Boolean, ByVal p_blnQuebraPorPagina As Boolean) As basImpressao

        Try

            fnMontaImpressao = New basImpressao

            fnMontaImpressao.Configuracao.Preview = p_blnVisualizar
            fnMontaImpressao.Configuracao.ExibeDialogo = True
            fnMontaImpressao.Configuracao.Orientacao = basConfiguracao.enmOrientacao.Retrato
            fnMontaImpressao.Configuracao.Tamanho.Altura = 297
            fnMontaImpressao.Configuracao.Tamanho.Largura = 210
            fnMontaImpressao.Configuracao.BordaEsquerda = CONST_BordaEsquerda
            fnMontaImpressao.Configuracao.BordaSuperior = CONST_BordaSuperior
            ' The structure is built once and is the same for every page. Only the data from
            ' fnMontaDados differs from page to page.
            fnMontaImpressao.Estrutura = fnMontaEstrutura(p_objRelatorioCaixaDetalhadoNFCE)
            fnMontaImpressao.Dados = fnMontaDados(p_objRelatorioCaixaDetalhadoNFCE, p_blnQuebraPorPagina)

        Catch ex As Exception
            Throw ex
        End Try

    End Function

    ''' <summary>
    ''' Describes what every page repeats: the company logo, an outer frame, header lines, nine
    ''' column dividers, the report title, header labels with their values, and the column titles.
    ''' Positions are in the same units as the page size set in fnMontaImpressao.
    ''' </summary>
    Private Function fnMontaEstrutura(ByVal p_objRelatorioCaixaDetalhadoNFCE As basRelatorioCaixaDetalhadoNFCE) As basEstrutura

        Try

            ' negEmpresa is built from the configured company and user. It is used only to look up
            ' the logo file name below.
            Dim objNegEmpresa As New sa_cad_Empresa.negEmpresa(Configuracao.Config.Empresa, Configuracao.Config.Usuario)

            fnMontaEstrutura = New basEstrutura

            fnMontaEstrutura.ImagemFundo = New basImagem

            ' The logo is looked up under the drive root of the current working directory, not the
            ' executable's folder. For example, a working directory of C:\Sistema gives
            ' C:\Elroro\Fotos\ followed by the trimmed file name from the company record. Changing
            ' the working directory changes where the logo is read from.
            fnMontaEstrutura.ImagemFundo.Caminho = System.IO.Path.GetPathRoot(Environment.CurrentDirectory) & "Elroro\Fotos\" & objNegEmpresa.fnConsultaLogotipo(Configuracao.Config.Empresa).Trim
            ' The logo spans 4 to 44 across and 4 to 19 down, so it stays above the header line at
            ' 22.
            fnMontaEstrutura.ImagemFundo.Posicao.X = 4
            fnMontaEstrutura.ImagemFundo.Posicao.Y = 4
            fnMontaEstrutura.ImagemFundo.Tamanho.Altura = 15
            fnMontaEstrutura.ImagemFundo.Tamanho.Largura = 40
            fnMontaEstrutura.ImagemFundo.Opacidade = 100
            fnMontaEstrutura.ImagemFundo.TonsDeCinza = False

            '---------------------------------QUADRO DO CABECALHO-------------------------------------------
            Call fnMontaEstrutura.sbAdicionaRetangulo(Color.Black, 0.25, 288, 200, 0, 0)

            '--------------------------------LINHA HORIZONTAL DO CABECALHO----------------------------------
            Call fnMontaEstrutura.sbAdicionaLinha(Color.Black, 0.25, 0, 22, 200, 22)

            '--------------------------------LINHAS DAS COLUNAS---------------------------------------------
            Call fnMontaEstrutura.sbAdicionaLinha(Color.Black, 0.25, 0, 29, 200, 29)
            ' The vertical dividers at 12, 28, 48, 63, 112, 130, 150 and 175 run from the
            ' column-title line at 29 down to 288, the bottom of the frame. Together with the
            ' frame edges at 0 and 200 they form nine columns.
            Call fnMontaEstrutura.sbAdicionaLinha(Color.Black, 0, 12, 29, 12, 288)
            Call fnMontaEstrutura.sbAdicionaLinha(Color.Black, 0.25, 0, 36, 200, 36)
            Call fnMontaEstrutura.sbAdicionaLinha(Color.Black, 0, 28, 29, 28, 288)
            Call fnMontaEstrutura.sbAdicionaLinha(Color.Black, 0, 48, 29, 48, 288)
            Call fnMontaEstrutura.sbAdicionaLinha(Color.Black, 0, 63, 29, 63, 288)
            Call fnMontaEstrutura.sbAdicionaLinha(Color.Black, 0, 112, 29, 112, 288)
            Call fnMontaEstrutura.sbAdicionaLinha(Color.Black, 0, 130, 29, 130, 288)
            Call fnMontaEstrutura.sbAdicionaLinha(Color.Black, 0, 150, 29, 150, 288)
            Call fnMontaEstrutura.sbAdicionaLinha(Color.Black, 0, 175, 29, 175, 288)

            '-------------------------TITULO
            Call fnMontaEstrutura.sbAdicionaTexto(Color.Black, "ARIAL", 11, 95, 26, FontStyle.Bold, 0, 0, basAlinhamento.enmAlinVertical.Centro, basAlinhamento.enmAlinHorizontal.Esquerda, 0, False, 0)
            ' Textos.Last relies on sbAdicionaTexto having just appended the text block. Each
            ' sbAdicionaValor must therefore directly follow its own sbAdicionaTexto call, or the
            ' value lands on the wrong block.
            fnMontaEstrutura.Textos.Last.sbAdicionaValor("CAIXA DETALHADO NFCE")

            '-------------------------EMPRESA
            Call fnMontaEstrutura.sbAdicionaTexto(Color.Black, "ARIAL", 8, 58, 6, FontStyle.Bold, 0, 0, basAlinhamento.enmAlinVertical.Centro, basAlinhamento.enmAlinHorizontal.Centro, 0, False, 0)
            ' Left-side header labels sit at x 58 and their values start at x 76 on the same line:
            ' EMPRESA at 6 and CNPJ at 11.
            fnMontaEstrutura.Textos.Last.sbAdicionaValor("EMPRESA:")

            '-------------------------FOLHA
            Call fnMontaEstrutura.sbAdicionaTexto(Color.Black, "ARIAL", 8, 148, 6, FontStyle.Bold, 0, 0, basAlinhamento.enmAlinVertical.Centro, basAlinhamento.enmAlinHorizontal.Centro, 0, False, 0)
            ' Only the label is fixed here. The page number itself differs per page, so
            ' fnMontaPagina adds it at x 170, y 6, level with this label.
            fnMontaEstrutura.Textos.Last.sbAdicionaValor("FOLHA:")

            '-------------------------USUÁRIO
            Call fnMontaEstrutura.sbAdicionaTexto(Color.Black, "ARIAL", 8, 148, 11, FontStyle.Bold, 0, 0, basAlinhamento.enmAlinVertical.Centro, basAlinhamento.enmAlinHorizontal.Centro, 0, False, 0)
            fnMontaEstrutura.Textos.Last.sbAdicionaValor("USUÁRIO:")

            '-------------------------EMPRESA
            Call fnMontaEstrutura.sbAdicionaTexto(Color.Black, "ARIAL", 8, 76, 6, FontStyle.Regular, 0, 0, basAlinhamento.enmAlinVertical.Centro, basAlinhamento.enmAlinHorizontal.Esquerda, 0, False, 0)
            ' Right-side header values start at x 170, beside their labels at 148. NomeEmpresa,
            ' Usuario, DataHora and CNPJ are printed as given, with no formatting here.
            fnMontaEstrutura.Textos.Last.sbAdicionaValor(p_objRelatorioCaixaDetalhadoNFCE.Cabecalho.NomeEmpresa)

            '-------------------------USUÁRIO
            Call fnMontaEstrutura.sbAdicionaTexto(Color.Black, "ARIAL", 8, 170, 11, FontStyle.Regular, 0, 0, basAlinhamento.enmAlinVertical.Centro, basAlinhamento.enmAlinHorizontal.Esquerda, 0, False, 0)
            fnMontaEstrutura.Textos.Last.sbAdicionaValor(p_objRelatorioCaixaDetalhadoNFCE.Cabecalho.Usuario)

            '-------------------------DATA/HORA
            Call fnMontaEstrutura.sbAdicionaTexto(Color.Black, "ARIAL", 8, 148, 16, FontStyle.Bold, 0, 0, basAlinhamento.enmAlinVertical.Centro, basAlinhamento.enmAlinHorizontal.Centro, 0, False, 0)
            fnMontaEstrutura.Textos.Last.sbAdicionaValor("DATA\HORA:")

            '-------------------------DATA
            Call fnMontaEstrutura.sbAdicionaTexto(Color.Black, "ARIAL", 8, 170, 16, FontStyle.Regular, 0, 0, basAlinhamento.enmAlinVertical.Centro, basAlinhamento.enmAlinHorizontal.Esquerda, 0, False, 0)
            fnMontaEstrutura.Textos.Last.sbAdicionaValor(p_objRelatorioCaixaDetalhadoNFCE.Cabecalho.DataHora)


            '-------------------------titulo PDV
            Call fnMontaEstrutura.sbAdicionaTexto(Color.Black,
                                                  "ARIAL",
                                                  11, 6, 32.5, FontStyle.Bold, 0, 0, basAlinhamento.enmAlinVertical.Centro, basAlinhamento.enmAlinHorizontal.Centro, 0, False, 0)
            ' Column titles sit at y 32.5, midway between the lines at 29 and 36. They are added
            ' in code order PDV, Data, Hora, Nota, but their x positions place Nota at 18, between
            ' PDV and Data, matching the NFCE data column in fnMontaPagina.
            fnMontaEstrutura.Textos.Last.sbAdicionaValor("PDV")
            '-------------------------titulo Data
            Call fnMontaEstrutura.sbAdicionaTexto(Color.Black,
                                                  "ARIAL",
                                                  11, 35, 32.5, FontStyle.Bold, 0, 0, basAlinhamento.enmAlinVertical.Centro, basAlinhamento.enmAlinHorizontal.Centro, 0, False, 0)
            fnMontaEstrutura.Textos.Last.sbAdicionaValor("Data")
            '-------------------------titulo Hora
            Call fnMontaEstrutura.sbAdicionaTexto(Color.Black,
                                                  "ARIAL",
                                                  11, 55, 32.5, FontStyle.Bold, 0, 0, basAlinhamento.enmAlinVertical.Centro, basAlinhamento.enmAlinHorizontal.Centro, 0, False, 0)
            fnMontaEstrutura.Textos.Last.sbAdicionaValor("Hora")
            '-------------------------titulo Nota
            Call fnMontaEstrutura.sbAdicionaTexto(Color.Black,
                                                  "ARIAL",
                                                  11, 18, 32.5, FontStyle.Bold, 0, 0, basAlinhamento.enmAlinVertical.Centro, basAlinhamento.enmAlinHorizontal.Centro, 0, False, 0)
            fnMontaEstrutura.Textos.Last.sbAdicionaValor("Nota")
            '-------------------------titulo Descricao
            Call fnMontaEstrutura.sbAdicionaTexto(Color.Black,
                                                  "ARIAL",
                                                  11, 75, 32.5, FontStyle.Bold, 0, 0, basAlinhamento.enmAlinVertical.Centro, basAlinhamento.enmAlinHorizontal.Centro, 0, False, 0)
            fnMontaEstrutura.Textos.Last.sbAdicionaValor("Descrição")
            '-------------------------titulo Valor
            Call fnMontaEstrutura.sbAdicionaTexto(Color.Black,
                                                  "ARIAL",
                                                  11, 120, 32.5, FontStyle.Bold, 0, 0, basAlinhamento.enmAlinVertical.Centro, basAlinhamento.enmAlinHorizontal.Centro, 0, False, 0)
            fnMontaEstrutura.Textos.Last.sbAdicionaValor("Valor")
            '-------------------------titulo Parcelas
            Call fnMontaEstrutura.sbAdicionaTexto(Color.Black,
                                                  "ARIAL",
                                                  11, 140, 32.5, FontStyle.Bold, 0, 0, basAlinhamento.enmAlinVertical.Centro, basAlinhamento.enmAlinHorizontal.Centro, 0, False, 0)
            fnMontaEstrutura.Textos.Last.sbAdicionaValor("Parcelas")
            '-------------------------titulo NSU
            Call fnMontaEstrutura.sbAdicionaTexto(Color.Black,
                                                  "ARIAL",
                                                  11, 157, 32.5, FontStyle.Bold, 0, 0, basAlinhamento.enmAlinVertical.Centro, basAlinhamento.enmAlinHorizontal.Centro, 0, False, 0)
            fnMontaEstrutura.Textos.Last.sbAdicionaValor("NSU")
            '-------------------------titulo NumeroCheque
            Call fnMontaEstrutura.sbAdicionaTexto(Color.Black,
                                                  "ARIAL",
                                                  11, 187, 32.5, FontStyle.Bold, 0, 0, basAlinhamento.enmAlinVertical.Centro, basAlinhamento.enmAlinHorizontal.Centro, 0, False, 0)
            fnMontaEstrutura.Textos.Last.sbAdicionaValor("Nº Cheque")

            ' The CNPJ label is added after the column titles but belongs to the header, at x 58
            ' under EMPRESA.
            Call fnMontaEstrutura.sbAdicionaTexto(Color.Black,
                                                  "ARIAL",
                                                  8, 58, 11, FontStyle.Bold, 0, 0, basAlinhamento.enmAlinVertical.Centro, basAlinhamento.enmAlinHorizontal.Centro, 0, False, 0)
            fnMontaEstrutura.Textos.Last.sbAdicionaValor("CNPJ:")

            '-------------------------CNPJ
            Call fnMontaEstrutura.sbAdicionaTexto(Color.Black, "ARIAL", 8, 76, 11, FontStyle.Regular, 0, 0, basAlinhamento.enmAlinVertical.Centro, basAlinhamento.enmAlinHorizontal.Esquerda, 0, False, 0)
            fnMontaEstrutura.Textos.Last.sbAdicionaValor(p_objRelatorioCaixaDetalhadoNFCE.Cabecalho.CNPJ)

        Catch ex As Exception
            Throw ex
        End Try

    End Function

    Private Function fnMontaDados(ByVal p_objRelatorioCaixaDetalhadoNFCE As basRelatorioCaixaDetalhadoNFCE) As List(Of basDadoPagina)

        Try

            Call fnMontaDados(p_objRelatorioCaixaDetalhadoNFCE, False)

        Catch ex As Exception
            Throw ex
        End Try

    End Function

    ''' <summary>
    ''' Fills the pages row by row. It keeps a running subtotal and three report-wide totals and
    ''' counts lines to decide when to open a new page. With page breaks by description, each run of
    ''' equal adjacent descriptions ends with a blank row and a VALOR TOTAL row, and the next run
    ''' starts on a new page. Every row it adds, whether detail, blank or total, sets all nine named
    ''' columns, so each column receives one entry per row. The column names must match those
    ''' registered in fnMontaPagina.
    ''' </summary>
    Private Function fnMontaDados(ByVal p_objRelatorioCaixaDetalhadoNFCE As basRelatorioCaixaDetalhadoNFCE, ByVal p_blnQuebraPorPagina As Boolean) As List(Of basDadoPagina)

        Try

            ' dtmValorTotal is the running group subtotal. Venda collects rows whose TipoTransacao
            ' is not "3", and Cancelada collects rows whose TipoTransacao is "3". Devolucao
            ' collects rows whose StatusNFCE is "9".
            Dim dtmValorTotal As Double = 0D
            Dim dtmValorTotalVenda As Double = 0D
            Dim dtmValorTotalDevolucao As Double = 0D
            ' A Double local with no initializer starts at 0 in VB, the same as the three above.
            Dim dtmValorTotalCancelada As Double

            fnMontaDados = New List(Of basDadoPagina)

            ' intNumeroDeLinhas counts lines on the current page. It is reset to 0 at each new
            ' page and compared against CONST_IntQtdLinhas.
            Dim intNumPagina As Integer = 1
            Dim intNumeroDeLinhas As Integer = 0

            ' Page 1 is created before the loop, so even an empty Dados list produces one page
            ' carrying the padding and the three totals, all zero.
            fnMontaDados.Add(fnMontaPagina(p_objRelatorioCaixaDetalhadoNFCE, intNumPagina))

            For intIndice As Integer = 0 To p_objRelatorioCaixaDetalhadoNFCE.Dados.Count - 1

                ' The break is checked before a row is added, so a new page only opens when
                ' another detail row needs it. A page can therefore hold up to 52 counted lines;
                ' with page breaks by description, two of them stay free for the blank row and
                ' subtotal that close a group.
                If intNumeroDeLinhas >= CONST_IntQtdLinhas - If(p_blnQuebraPorPagina, 2, 0) Then

                    ' A break here falls in the middle of a group, so dtmValorTotal is not reset.
                    ' The group's subtotal then covers its rows on every page it spans.
                    intNumPagina = intNumPagina + 1
                    fnMontaDados.Add(fnMontaPagina(p_objRelatorioCaixaDetalhadoNFCE, intNumPagina))
                    intNumeroDeLinhas = 0

                End If

                ' Detail values go in unformatted. Only the totals rows pass through
                ' fnFormataValorMonetario.
                fnMontaDados.Last.sbAdicionaValorAColuna("PDV", p_objRelatorioCaixaDetalhadoNFCE.Dados(intIndice).PDV)
                fnMontaDados.Last.sbAdicionaValorAColuna("DATA", p_objRelatorioCaixaDetalhadoNFCE.Dados(intIndice).Data)
                fnMontaDados.Last.sbAdicionaValorAColuna("HORA", p_objRelatorioCaixaDetalhadoNFCE.Dados(intIndice).Hora)
                fnMontaDados.Last.sbAdicionaValorAColuna("NFCE", p_objRelatorioCaixaDetalhadoNFCE.Dados(intIndice).NFCE)
                fnMontaDados.Last.sbAdicionaValorAColuna("DESCRICAO", p_objRelatorioCaixaDetalhadoNFCE.Dados(intIndice).Descricao)
                fnMontaDados.Last.sbAdicionaValorAColuna("VALOR", p_objRelatorioCaixaDetalhadoNFCE.Dados(intIndice).Valor)

                ' Accumulated for every row. It is reset only after a subtotal row is written in
                ' break mode.
                dtmValorTotal += p_objRelatorioCaixaDetalhadoNFCE.Dados(intIndice).Valor

                ' Example: rows of 100 (type 1), 30 (type 3) and 20 (type 1, status 9) give venda
                ' 120 and cancelada 30. The status check below then adds the 20 to devoluções.
                If p_objRelatorioCaixaDetalhadoNFCE.Dados(intIndice).TipoTransacao <> "3" Then
                    dtmValorTotalVenda += p_objRelatorioCaixaDetalhadoNFCE.Dados(intIndice).Valor
                Else
                    dtmValorTotalCancelada += p_objRelatorioCaixaDetalhadoNFCE.Dados(intIndice).Valor
                End If

                ' Checked independently of TipoTransacao, so one row can count in venda or
                ' cancelada and in devoluções at the same time.
                If p_objRelatorioCaixaDetalhadoNFCE.Dados(intIndice).StatusNFCE = "9" Then
                    dtmValorTotalDevolucao += p_objRelatorioCaixaDetalhadoNFCE.Dados(intIndice).Valor
                End If

                fnMontaDados.Last.sbAdicionaValorAColuna("PARCELAS", p_objRelatorioCaixaDetalhadoNFCE.Dados(intIndice).Parcelas)
                fnMontaDados.Last.sbAdicionaValorAColuna("NSU", p_objRelatorioCaixaDetalhadoNFCE.Dados(intIndice).NSU)
                fnMontaDados.Last.sbAdicionaValorAColuna("NUMEROCHEQUE", p_objRelatorioCaixaDetalhadoNFCE.Dados(intIndice).NumeroCheque)

                If p_blnQuebraPorPagina Then

                    ' Any row but the last compares itself with the next row. The last row always
                    ' closes its group in the Else branch.
                    If intIndice < (p_objRelatorioCaixaDetalhadoNFCE.Dados.Count - 1) Then

                        ' Only adjacent rows are compared. If Dados is not ordered by Descricao,
                        ' the same description forms several groups, each with its own page and
                        ' subtotal.
                        If p_objRelatorioCaixaDetalhadoNFCE.Dados(intIndice).Descricao <> p_objRelatorioCaixaDetalhadoNFCE.Dados(intIndice + 1).Descricao Then

                            ' Blank separator row between the group's last detail row and its
                            ' subtotal.
                            fnMontaDados.Last.sbAdicionaValorAColuna("PDV", "")
                            fnMontaDados.Last.sbAdicionaValorAColuna("DATA", "")
                            fnMontaDados.Last.sbAdicionaValorAColuna("HORA", "")
                            fnMontaDados.Last.sbAdicionaValorAColuna("NFCE", "")
                            fnMontaDados.Last.sbAdicionaValorAColuna("DESCRICAO", "")
                            fnMontaDados.Last.sbAdicionaValorAColuna("VALOR", "")
                            fnMontaDados.Last.sbAdicionaValorAColuna("PARCELAS", "")
                            fnMontaDados.Last.sbAdicionaValorAColuna("NSU", "")
                            fnMontaDados.Last.sbAdicionaValorAColuna("NUMEROCHEQUE", "")

                            intNumeroDeLinhas = intNumeroDeLinhas + 1

                            ' The subtotal row is not counted here because a new page is opened
                            ' right after. The two lines kept free by the page-break check leave
                            ' room for this blank row and subtotal.
                            fnMontaDados.Last.sbAdicionaValorAColuna("PDV", "")
                            fnMontaDados.Last.sbAdicionaValorAColuna("DATA", "")
                            fnMontaDados.Last.sbAdicionaValorAColuna("HORA", "")
                            fnMontaDados.Last.sbAdicionaValorAColuna("NFCE", "")
                            fnMontaDados.Last.sbAdicionaValorAColuna("DESCRICAO", "VALOR TOTAL", Color.Black, FontStyle.Bold)
                            fnMontaDados.Last.sbAdicionaValorAColuna("VALOR", sa_glo_FuncoesGlobais.Globais.fnFormataValorMonetario(dtmValorTotal, False, False), Color.Black, FontStyle.Bold)
                            fnMontaDados.Last.sbAdicionaValorAColuna("PARCELAS", "")
                            fnMontaDados.Last.sbAdicionaValorAColuna("NSU", "")
                            fnMontaDados.Last.sbAdicionaValorAColuna("NUMEROCHEQUE", "")

                            ' Reset so the next group's subtotal starts from zero. Venda,
                            ' cancelada and devoluções keep running.
                            dtmValorTotal = 0

                            ' Each new description starts a fresh page. The loop-end increment
                            ' still runs after this reset, so the new page begins with a count of
                            ' 1 although no row has been added to it yet.
                            intNumPagina = intNumPagina + 1
                            fnMontaDados.Add(fnMontaPagina(p_objRelatorioCaixaDetalhadoNFCE, intNumPagina))
                            intNumeroDeLinhas = 0

                        End If

                    Else

                        ' After the final row the group is closed on the same page without opening
                        ' a new one. The blank row, the subtotal and the loop-end increment
                        ' together raise the count by 3, which the padding below takes into
                        ' account.
                        fnMontaDados.Last.sbAdicionaValorAColuna("PDV", "")
                        fnMontaDados.Last.sbAdicionaValorAColuna("DATA", "")
                        fnMontaDados.Last.sbAdicionaValorAColuna("HORA", "")
                        fnMontaDados.Last.sbAdicionaValorAColuna("NFCE", "")
                        fnMontaDados.Last.sbAdicionaValorAColuna("DESCRICAO", "")
                        fnMontaDados.Last.sbAdicionaValorAColuna("VALOR", "")
                        fnMontaDados.Last.sbAdicionaValorAColuna("PARCELAS", "")
                        fnMontaDados.Last.sbAdicionaValorAColuna("NSU", "")
                        fnMontaDados.Last.sbAdicionaValorAColuna("NUMEROCHEQUE", "")

                        intNumeroDeLinhas = intNumeroDeLinhas + 1

                        fnMontaDados.Last.sbAdicionaValorAColuna("PDV", "")
                        fnMontaDados.Last.sbAdicionaValorAColuna("DATA", "")
                        fnMontaDados.Last.sbAdicionaValorAColuna("HORA", "")
                        fnMontaDados.Last.sbAdicionaValorAColuna("NFCE", "")
                        fnMontaDados.Last.sbAdicionaValorAColuna("DESCRICAO", "VALOR TOTAL", Color.Black, FontStyle.Bold)
                        fnMontaDados.Last.sbAdicionaValorAColuna("VALOR", sa_glo_FuncoesGlobais.Globais.fnFormataValorMonetario(dtmValorTotal, False, False), Color.Black, FontStyle.Bold)
                        fnMontaDados.Last.sbAdicionaValorAColuna("PARCELAS", "")
                        fnMontaDados.Last.sbAdicionaValorAColuna("NSU", "")
                        fnMontaDados.Last.sbAdicionaValorAColuna("NUMEROCHEQUE", "")

                        intNumeroDeLinhas = intNumeroDeLinhas + 1

                        dtmValorTotal = 0

                    End If

                End If

                ' Counts the detail row just added. The break check at the top of the next
                ' iteration uses this count.
                intNumeroDeLinhas += 1

            Next


            ' Pads the last page with blank rows until 49 have been counted, so the three totals
            ' rows sit at the bottom. With 10 detail rows the loop adds 39 blanks (10 to 48) and
            ' the totals take rows 50 to 52. When exactly 49 lines are already counted, no padding
            ' is added. When more are counted, the totals move to a new page padded the same way.
            If intNumeroDeLinhas > 49 Then

                ' Over 49 lines leaves no room for the three totals rows within the 52-line page,
                ' so they get a new page of their own.
                intNumPagina = intNumPagina + 1
                fnMontaDados.Add(fnMontaPagina(p_objRelatorioCaixaDetalhadoNFCE, intNumPagina))
                intNumeroDeLinhas = 0

            End If

            ' The upper bound of 48 stops the padding at 49 counted lines, whatever the current
            ' count. A count of exactly 49 adds no blanks.
            For intIndice As Integer = intNumeroDeLinhas To 48

                fnMontaDados.Last.sbAdicionaValorAColuna("PDV", "")
                fnMontaDados.Last.sbAdicionaValorAColuna("DATA", "")
                fnMontaDados.Last.sbAdicionaValorAColuna("HORA", "")
                fnMontaDados.Last.sbAdicionaValorAColuna("NFCE", "")
                fnMontaDados.Last.sbAdicionaValorAColuna("DESCRICAO", "")
                fnMontaDados.Last.sbAdicionaValorAColuna("VALOR", "")
                fnMontaDados.Last.sbAdicionaValorAColuna("PARCELAS", "")
                fnMontaDados.Last.sbAdicionaValorAColuna("NSU", "")
                fnMontaDados.Last.sbAdicionaValorAColuna("NUMEROCHEQUE", "")
            Next

            ' Totalizador Troco.
            fnMontaDados.Last.sbAdicionaValorAColuna("PDV", "")
            fnMontaDados.Last.sbAdicionaValorAColuna("DATA", "")
            fnMontaDados.Last.sbAdicionaValorAColuna("HORA", "")
            fnMontaDados.Last.sbAdicionaValorAColuna("NFCE", "")
            ' VALOR TROCO shows the total of rows whose TipoTransacao is "3", the same amount
            ' subtracted in VALOR LÍQUIDO below.
            fnMontaDados.Last.sbAdicionaValorAColuna("DESCRICAO", "VALOR TROCO", Color.Black, FontStyle.Bold)
            fnMontaDados.Last.sbAdicionaValorAColuna("VALOR", sa_glo_FuncoesGlobais.Globais.fnFormataValorMonetario(dtmValorTotalCancelada, False, False), Color.Black, FontStyle.Bold)
            fnMontaDados.Last.sbAdicionaValorAColuna("PARCELAS", "")
            fnMontaDados.Last.sbAdicionaValorAColuna("NSU", "")
            fnMontaDados.Last.sbAdicionaValorAColuna("NUMEROCHEQUE", "")

            ' VALOR DEVOLUCOES shows the rows whose StatusNFCE is "9". It is informational only
            ' and is not subtracted from the líquido total.
            fnMontaDados.Last.sbAdicionaValorAColuna("PDV", "")
            fnMontaDados.Last.sbAdicionaValorAColuna("DATA", "")
            fnMontaDados.Last.sbAdicionaValorAColuna("HORA", "")
            fnMontaDados.Last.sbAdicionaValorAColuna("NFCE", "")
            fnMontaDados.Last.sbAdicionaValorAColuna("DESCRICAO", "VALOR DEVOLUCOES", Color.Black, FontStyle.Bold)
            fnMontaDados.Last.sbAdicionaValorAColuna("VALOR", sa_glo_FuncoesGlobais.Globais.fnFormataValorMonetario(dtmValorTotalDevolucao, False, False), Color.Black, FontStyle.Bold)
            fnMontaDados.Last.sbAdicionaValorAColuna("PARCELAS", "")
            fnMontaDados.Last.sbAdicionaValorAColuna("NSU", "")
            fnMontaDados.Last.sbAdicionaValorAColuna("NUMEROCHEQUE", "")

            ' Totalizador Líquido.
            fnMontaDados.Last.sbAdicionaValorAColuna("PDV", "")
            fnMontaDados.Last.sbAdicionaValorAColuna("DATA", "")
            fnMontaDados.Last.sbAdicionaValorAColuna("HORA", "")
            fnMontaDados.Last.sbAdicionaValorAColuna("NFCE", "")
            fnMontaDados.Last.sbAdicionaValorAColuna("DESCRICAO", "VALOR LÍQUIDO", Color.Black, FontStyle.Bold)
            ' Líquido is venda minus cancelada. With the earlier example that is 120 − 30 = 90,
            ' while the 20 in devoluções stays in venda.
            fnMontaDados.Last.sbAdicionaValorAColuna("VALOR", sa_glo_FuncoesGlobais.Globais.fnFormataValorMonetario(dtmValorTotalVenda - dtmValorTotalCancelada, False, False), Color.Black, FontStyle.Bold)
            fnMontaDados.Last.sbAdicionaValorAColuna("PARCELAS", "")
            fnMontaDados.Last.sbAdicionaValorAColuna("NSU", "")
            fnMontaDados.Last.sbAdicionaValorAColuna("NUMEROCHEQUE", "")

        Catch ex As Exception
            Throw ex
        End Try

    End Function

    ''' <summary>
    ''' Creates one page's data holder, carrying its own page number and the nine named columns that
    ''' fnMontaDados fills. Each call yields an empty page; rows are added only by fnMontaDados.
    ''' </summary>
    Private Function fnMontaPagina(ByVal p_objRelatorioCaixaDetalhadoNFCE As basRelatorioCaixaDetalhadoNFCE, ByVal p_intNumPagina As Integer) As basDadoPagina

        Try

            ' All columns start at vertical offset 40, below the column-title line at 36. Their x
            ' positions sit inside the structure's dividers: right-aligned PDV at 10 lies before
            ' the divider at 12, and left-aligned DATA at 31 lies after the one at 28.
            fnMontaPagina = New basDadoPagina()

            ' The page number goes at x 170, y 6, level with the FOLHA label at 148, 6 that the
            ' structure adds to every page.
            fnMontaPagina.sbAdicionaTexto(Color.Black,
                                          "ARIAL",
                                          8, 170, 6, CStr(p_intNumPagina), FontStyle.Regular, 0, 4, basAlinhamento.enmAlinVertical.Centro, basAlinhamento.enmAlinHorizontal.Esquerda, 0, False, 0)
            '-----------------------PDV
            Call fnMontaPagina.sbAdicionaColuna("PDV", Color.Black, "ARIAL", 8, 10, 40, FontStyle.Regular, 0, 1.5, basAlinhamento.enmAlinVertical.Centro, basAlinhamento.enmAlinHorizontal.Direita, 0)
            '-----------------------Data
            Call fnMontaPagina.sbAdicionaColuna("DATA", Color.Black, "ARIAL", 8, 31, 40, FontStyle.Regular, 0, 1.5, basAlinhamento.enmAlinVertical.Centro, basAlinhamento.enmAlinHorizontal.Esquerda, 0)
            '-----------------------Hora
            Call fnMontaPagina.sbAdicionaColuna("HORA", Color.Black, "ARIAL", 8, 50, 40, FontStyle.Regular, 0, 1.5, basAlinhamento.enmAlinVertical.Centro, basAlinhamento.enmAlinHorizontal.Esquerda, 0)
            '-----------------------Nota
            Call fnMontaPagina.sbAdicionaColuna("NFCE", Color.Black, "ARIAL", 8, 26, 40, FontStyle.Regular, 0, 1.5, basAlinhamento.enmAlinVertical.Centro, basAlinhamento.enmAlinHorizontal.Direita, 0)
            '-----------------------Descricao
            Call fnMontaPagina.sbAdicionaColuna("DESCRICAO", Color.Black, "ARIAL", 8, 65.5, 40, FontStyle.Regular, 0, 1.5, basAlinhamento.enmAlinVertical.Centro, basAlinhamento.enmAlinHorizontal.Esquerda, 0)
            '-----------------------Valor
            Call fnMontaPagina.sbAdicionaColuna("VALOR", Color.Black, "ARIAL", 8, 128, 40, FontStyle.Regular, 0, 1.5, basAlinhamento.enmAlinVertical.Centro, basAlinhamento.enmAlinHorizontal.Direita, 0)
            '-----------------------Parcelas
            Call fnMontaPagina.sbAdicionaColuna("PARCELAS", Color.Black, "ARIAL", 8, 148, 40, FontStyle.Regular, 0, 1.5, basAlinhamento.enmAlinVertical.Centro, basAlinhamento.enmAlinHorizontal.Direita, 0)
            '-----------------------NSU
            Call fnMontaPagina.sbAdicionaColuna("NSU", Color.Black, "ARIAL", 8, 173, 40, FontStyle.Regular, 0, 1.5, basAlinhamento.enmAlinVertical.Centro, basAlinhamento.enmAlinHorizontal.Direita, 0)
            '------------------------NumeroCheque
            Call fnMontaPagina.sbAdicionaColuna("NUMEROCHEQUE", Color.Black, "ARIAL", 8, 177, 40, FontStyle.Regular, 0, 1.5, basAlinhamento.enmAlinVertical.Centro, basAlinhamento.enmAlinHorizontal.Esquerda, 0)

        Catch ex As Exception
            Throw ex
        End Try

    End Function

#End Region

End Class
