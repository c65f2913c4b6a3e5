' Builds a group-by-level report from a basRelatorioDeGrupo. It can send the report to the
' Impressao printing library for a printer or preview, write it as a PDF file, or write it as a
' separator-delimited text file. The print and PDF paths share fnMontaImpressao, which sets up an
' A4 portrait page. It then takes the fixed layout drawn on the page (logo, frame, company header,
' column titles) from fnMontaEstrutura and the per-page row data from fnMontaDados. fnMontaDados
' splits the rows into pages of CONST_IntQtdLinhas and creates each page through fnMontaPagina,
' whose column names must match the ones used when rows are added. The text export skips the
' library and writes the same seven fields straight to the file.
Imports Impressao.basConfiguracao

Public Class negRelatorioDeGrupo

    ''' <summary>
    ''' Holds the document built by the latest sbImprimir or sbGerarPDF call; each call replaces it
    ''' and nothing clears it afterwards.
    ''' </summary>
    Dim objImpressao As Impressao.basImpressao
    ''' <summary>
    ''' Printing engine created anew on every print or PDF call and set back to Nothing only after
    ''' the engine call returns; if an exception escapes, the field keeps that engine.
    ''' </summary>
    Dim objNegImpressao As Impressao.NegImprimir

    ''' <summary>
    ''' Maximum rows per page used by fnMontaDados; a page is full once this many rows were added,
    ''' so rows 1 to 43 fit on page 1 and the 44th row opens page 2.
    ''' </summary>
    Private Const CONST_IntQtdLinhas As Integer = 43
    ''' <summary>
    ''' Left and top margins are passed unchanged into Configuracao by fnMontaImpressao, so they
    ''' apply to printer and PDF output alike.
    ''' </summary>
    Private Const CONST_BordaEsquerda As Single = 5
    Private Const CONST_BordaSuperior As Single = 5

    ''' <summary>
    ''' Builds the document with the caller's preview choice and hands it to the engine's
    ''' sbImprimir; the Preview and ExibeDialogo flags set in fnMontaImpressao travel inside the
    ''' document, and any exception from building or printing is rethrown to the caller.
    ''' </summary>
    Friend Sub sbImprimir(ByVal p_objRelatorioDeGrupo As basRelatorioDeGrupo, _
                          ByVal p_blnVisualizar As Boolean)
        Try
            objNegImpressao = New Impressao.NegImprimir()
            ' The document is fully assembled before the engine is called, because the engine only
            ' receives the finished basImpressao.
            objImpressao = fnMontaImpressao(p_objRelatorioDeGrupo, p_blnVisualizar)
            objNegImpressao.sbImprimir(objImpressao)
            objNegImpressao = Nothing
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Same flow as sbImprimir, but it always builds without preview and sends the document to
    ''' sbImprimirPdf together with the destination path supplied by the caller.
    ''' </summary>
    Friend Sub sbGerarPDF(ByVal p_objRelatorioDeGrupo As basRelatorioDeGrupo, _
                          ByVal p_strCaminho As String)
        Try
            objNegImpressao = New Impressao.NegImprimir()
            ' Preview is forced off for PDF output, while ExibeDialogo is still set True inside
            ' fnMontaImpressao.
            objImpressao = fnMontaImpressao(p_objRelatorioDeGrupo, False)
            objNegImpressao.sbImprimirPdf(objImpressao, p_strCaminho)
            objNegImpressao = Nothing
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Writes the report rows to a text file, one line per item, joining the fields with
    ''' p_chrSeparador in the fixed order Codigo, Descricao, Grupo, Nivel, TipoNivel, Bonificacao,
    ''' Mensagem. The header line uses the same order, so adding or moving a field means changing
    ''' both the header string and the loop. With an empty Dados the file holds only the header
    ''' line.
    ''' </summary>
    Friend Sub sbGerarTXT(ByVal p_objRelatorioDeGrupo As basRelatorioDeGrupo, _
                          ByVal p_strCaminho As String, _
                          ByVal p_chrSeparador As Char)

        Dim strTexto As String
        Dim intI As Integer

        ' The StreamWriter overwrites any existing file (append is False) and encodes as UTF-16
        ' through Encoding.Unicode; the Using block disposes the writer even when a write throws,
        ' before the Catch rethrows.
        Try
            'abre o arquivo    
            Using objStreamWriterArquivo As New System.IO.StreamWriter(p_strCaminho, False, System.Text.Encoding.Unicode)

            'adiciona o cabecalho
            strTexto = "Codigo" & p_chrSeparador & _
                       "Descricao" & p_chrSeparador & _
                       "Grupo" & p_chrSeparador & _
                       "Nivel" & p_chrSeparador & _
                       "TipoNivel" & p_chrSeparador & _
                       "Bonificacao" & p_chrSeparador & _
                       "Mensagem"

            ' The header is written first and unconditionally, so every file produced here starts
            ' with the seven field names even when there are no rows.
            objStreamWriterArquivo.WriteLine(strTexto)

            'adiciona os itens do relatorio
            For intI = 0 To p_objRelatorioDeGrupo.Dados.Count - 1

                ' Each field is turned into text by the & operator and followed by the separator,
                ' except Mensagem, so a line with seven fields carries six separators.
                strTexto = p_objRelatorioDeGrupo.Dados.Item(intI).Codigo & p_chrSeparador

                strTexto &= p_objRelatorioDeGrupo.Dados.Item(intI).Descricao & p_chrSeparador

                strTexto &= p_objRelatorioDeGrupo.Dados.Item(intI).Grupo & p_chrSeparador

                strTexto &= p_objRelatorioDeGrupo.Dados.Item(intI).Nivel & p_chrSeparador

                strTexto &= p_objRelatorioDeGrupo.Dados.Item(intI).TipoNivel & p_chrSeparador

                strTexto &= p_objRelatorioDeGrupo.Dados.Item(intI).Bonificacao & p_chrSeparador

                strTexto &= p_objRelatorioDeGrupo.Dados.Item(intI).Mensagem
                ' Each row is written as soon as it is built, so a failure partway through leaves
                ' the earlier lines in the file when the exception propagates.
                objStreamWriterArquivo.WriteLine(strTexto)

            Next

            'fecha o arquivo
            End Using

        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Assembles the complete document: configuration first, then the page-independent structure,
    ''' then the list of page data. Both print paths go through here, so changes to page size,
    ''' orientation or margins affect printer and PDF output alike.
    ''' </summary>
    Private Function fnMontaImpressao(ByVal p_objRelatorioDeGrupo As basRelatorioDeGrupo, _
                                       ByVal p_blnVisualizar As Boolean) As Impressao.basImpressao

        Try
            fnMontaImpressao = New Impressao.basImpressao()

            'configuração do documento
            fnMontaImpressao.Configuracao.Preview = p_blnVisualizar
            ' Set True for both the print and the PDF path; neither caller can turn it off.
            fnMontaImpressao.Configuracao.ExibeDialogo = True
            fnMontaImpressao.Configuracao.Orientacao = enmOrientacao.Retrato
            ' Height 297 and width 210 with portrait orientation; the layout's largest
            ' coordinates, 201 across and 288 down, stay under these limits even with the 5
            ' margins added (5+201=206, 5+288=293).
            fnMontaImpressao.Configuracao.Tamanho.Altura = 297 'tamanho A4
            fnMontaImpressao.Configuracao.Tamanho.Largura = 210 'tamanho A4
            fnMontaImpressao.Configuracao.BordaEsquerda = CONST_BordaEsquerda
            fnMontaImpressao.Configuracao.BordaSuperior = CONST_BordaSuperior

            'monta a estrutura do documento
            fnMontaImpressao.Estrutura = fnMontaEstrutura(p_objRelatorioDeGrupo)

            'monta os dados do documento
            fnMontaImpressao.Dados = fnMontaDados(p_objRelatorioDeGrupo)

        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Describes the fixed part of the layout: logo, outer frame, grid lines, report title, company
    ''' labels and values, column titles and the information line. Each text element is created by
    ''' sbAdicionaTexto and then filled through Textos.Last.sbAdicionaValor, so every value call
    ''' must directly follow its own sbAdicionaTexto; inserting another text between them would put
    ''' the value on the wrong element.
    ''' </summary>
    Private Function fnMontaEstrutura(ByVal p_objRelatorioDeGrupo As basRelatorioDeGrupo) As Impressao.basEstrutura

        Try
            fnMontaEstrutura = New Impressao.basEstrutura()

            'imagem de fundo
            fnMontaEstrutura.ImagemFundo = New Impressao.basImagem()
            ' The logo is referenced by a fixed absolute path on the local disk, and it is placed
            ' at 4, 4 with a size of 40 by 15, so it ends at 19, above the first horizontal line
            ' at 22.
            fnMontaEstrutura.ImagemFundo.Caminho = "C:\Elroro\Imagem\Logo.Png"
            fnMontaEstrutura.ImagemFundo.Posicao.X = 4.0
            fnMontaEstrutura.ImagemFundo.Posicao.Y = 4.0
            fnMontaEstrutura.ImagemFundo.Tamanho.Altura = 15
            fnMontaEstrutura.ImagemFundo.Tamanho.Largura = 40
            fnMontaEstrutura.ImagemFundo.Opacidade = 100
            fnMontaEstrutura.ImagemFundo.TonsDeCinza = False

            'inclui uma borda
            fnMontaEstrutura.sbAdicionaRetangulo(System.Drawing.Color.Black, 0.25, 288, 201, 0, 0)
            fnMontaEstrutura.sbAdicionaLinha(System.Drawing.Color.Black, 0.25, 0, 22, 201, 22)
            fnMontaEstrutura.sbAdicionaLinha(System.Drawing.Color.Black, 0.25, 0, 29, 201, 29)
            ' Vertical separators run from 34 to 288 at x = 22, 80, 95, 110, 132 and 155. Each
            ' column title and data column starts 2 units right of its separator (24, 82, 97, 112,
            ' 134, 157), and Codigo starts at 2 beside the frame edge. Moving a column means
            ' changing the separator here, the title below and the matching sbAdicionaColuna in
            ' fnMontaPagina.
            fnMontaEstrutura.sbAdicionaLinha(System.Drawing.Color.Black, 0, 22, 34, 22, 288)
            fnMontaEstrutura.sbAdicionaLinha(System.Drawing.Color.Black, 0.25, 0, 34, 201, 34)
            fnMontaEstrutura.sbAdicionaLinha(System.Drawing.Color.Black, 0, 80, 34, 80, 288)
            fnMontaEstrutura.sbAdicionaLinha(System.Drawing.Color.Black, 0, 95, 34, 95, 288)
            fnMontaEstrutura.sbAdicionaLinha(System.Drawing.Color.Black, 0, 110, 34, 110, 288)
            fnMontaEstrutura.sbAdicionaLinha(System.Drawing.Color.Black, 0, 132, 34, 132, 288)
            fnMontaEstrutura.sbAdicionaLinha(System.Drawing.Color.Black, 0, 155, 34, 155, 288)
            fnMontaEstrutura.sbAdicionaLinha(System.Drawing.Color.Black, 0.25, 0, 40, 201, 40)

            'monta os detalhes do grupo
            fnMontaEstrutura.sbAdicionaTexto(System.Drawing.Color.Black,
                                             "ARIAL",
                                             11,
                                             100, 26,
                                             System.Drawing.FontStyle.Bold,
                                             0, 0,
                                             Impressao.basAlinhamento.enmAlinVertical.Centro,
                                             Impressao.basAlinhamento.enmAlinHorizontal.Centro,
                                             0, False, 0)
            ' The title is centered both ways on the point 100, 26, which lies near the middle of
            ' the 201-wide frame and between the lines at 22 and 29.
            fnMontaEstrutura.Textos.Last.sbAdicionaValor("RELATÓRIO DE GRUPO POR NÍVEL")


            ' Bold labels at x 58 on rows 6, 11 and 16 pair with the regular-weight values at x 76
            ' further down, and the labels at x 151 pair with values at x 172; each pair shares
            ' the same y.
            fnMontaEstrutura.sbAdicionaTexto(System.Drawing.Color.Black,
                                             "ARIAL",
                                             8,
                                             58, 6,
                                             System.Drawing.FontStyle.Bold,
                                             0, 0,
                                             Impressao.basAlinhamento.enmAlinVertical.Centro,
                                             Impressao.basAlinhamento.enmAlinHorizontal.Esquerda,
                                             0, False, 0)
            fnMontaEstrutura.Textos.Last.sbAdicionaValor("EMPRESA:")

            fnMontaEstrutura.sbAdicionaTexto(System.Drawing.Color.Black,
                                             "ARIAL",
                                             8,
                                             58, 11,
                                             System.Drawing.FontStyle.Bold,
                                             0, 0,
                                             Impressao.basAlinhamento.enmAlinVertical.Centro,
                                             Impressao.basAlinhamento.enmAlinHorizontal.Esquerda,
                                             0, False, 0)
            fnMontaEstrutura.Textos.Last.sbAdicionaValor("INSC. EST.:")


            fnMontaEstrutura.sbAdicionaTexto(System.Drawing.Color.Black,
                                             "ARIAL",
                                             8,
                                             58, 16,
                                             System.Drawing.FontStyle.Bold,
                                             0, 0,
                                             Impressao.basAlinhamento.enmAlinVertical.Centro,
                                             Impressao.basAlinhamento.enmAlinHorizontal.Esquerda,
                                             0, False, 0)
            fnMontaEstrutura.Textos.Last.sbAdicionaValor("C.N.P.J.:")

            fnMontaEstrutura.sbAdicionaTexto(System.Drawing.Color.Black,
                                            "ARIAL",
                                            8,
                                            151, 6,
                                            System.Drawing.FontStyle.Bold,
                                            0, 0,
                                            Impressao.basAlinhamento.enmAlinVertical.Centro,
                                            Impressao.basAlinhamento.enmAlinHorizontal.Esquerda,
                                            0, False, 0)
            ' The FOLHA label gets no value here; its number is added for each page by
            ' fnMontaPagina at 172, 6, because this structure carries no page number.
            fnMontaEstrutura.Textos.Last.sbAdicionaValor("FOLHA:")

            fnMontaEstrutura.sbAdicionaTexto(System.Drawing.Color.Black,
                                           "ARIAL",
                                           8,
                                           151, 11,
                                           System.Drawing.FontStyle.Bold,
                                           0, 0,
                                           Impressao.basAlinhamento.enmAlinVertical.Centro,
                                           Impressao.basAlinhamento.enmAlinHorizontal.Esquerda,
                                           0, False, 0)
            fnMontaEstrutura.Textos.Last.sbAdicionaValor("USUÁRIO:")

            fnMontaEstrutura.sbAdicionaTexto(System.Drawing.Color.Black,
                                             "ARIAL",
                                             8,
                                             76, 6,
                                             System.Drawing.FontStyle.Regular,
                                             0, 0,
                                             Impressao.basAlinhamento.enmAlinVertical.Centro,
                                             Impressao.basAlinhamento.enmAlinHorizontal.Esquerda,
                                             0, False, 0)
            ' Header values come from p_objRelatorioDeGrupo.Cabecalho and sit 18 units right of
            ' their labels, in regular weight, on the same y.
            fnMontaEstrutura.Textos.Last.sbAdicionaValor(p_objRelatorioDeGrupo.Cabecalho.NomeEmpresa)

            fnMontaEstrutura.sbAdicionaTexto(System.Drawing.Color.Black,
                                             "ARIAL",
                                             8,
                                             76, 11,
                                             System.Drawing.FontStyle.Regular,
                                             0, 0,
                                             Impressao.basAlinhamento.enmAlinVertical.Centro,
                                             Impressao.basAlinhamento.enmAlinHorizontal.Esquerda,
                                             0, False, 0)
            fnMontaEstrutura.Textos.Last.sbAdicionaValor(p_objRelatorioDeGrupo.Cabecalho.InscEstad)

            fnMontaEstrutura.sbAdicionaTexto(System.Drawing.Color.Black,
                                             "ARIAL",
                                             8,
                                             76, 16,
                                             System.Drawing.FontStyle.Regular,
                                             0, 0,
                                             Impressao.basAlinhamento.enmAlinVertical.Centro,
                                             Impressao.basAlinhamento.enmAlinHorizontal.Esquerda,
                                             0, False, 0)
            fnMontaEstrutura.Textos.Last.sbAdicionaValor(p_objRelatorioDeGrupo.Cabecalho.CNPJ)


            fnMontaEstrutura.sbAdicionaTexto(System.Drawing.Color.Black,
                                             "ARIAL",
                                             8,
                                             172, 11,
                                             System.Drawing.FontStyle.Regular,
                                             0, 0,
                                             Impressao.basAlinhamento.enmAlinVertical.Centro,
                                             Impressao.basAlinhamento.enmAlinHorizontal.Esquerda,
                                             0, False, 0)
            fnMontaEstrutura.Textos.Last.sbAdicionaValor(p_objRelatorioDeGrupo.Cabecalho.Usuario)

            fnMontaEstrutura.sbAdicionaTexto(System.Drawing.Color.Black,
                                         "ARIAL",
                                         8,
                                         151, 16,
                                         System.Drawing.FontStyle.Bold,
                                         0, 0,
                                         Impressao.basAlinhamento.enmAlinVertical.Centro,
                                         Impressao.basAlinhamento.enmAlinHorizontal.Esquerda,
                                         0, False, 0)
            ' Its value, placed at 172, 16, is Cabecalho.DataHora as supplied by the caller;
            ' nothing here reads the current time.
            fnMontaEstrutura.Textos.Last.sbAdicionaValor("DATA\HORA:")

            fnMontaEstrutura.sbAdicionaTexto(System.Drawing.Color.Black,
                                             "ARIAL",
                                             8,
                                             172, 16,
                                             System.Drawing.FontStyle.Regular,
                                             0, 0,
                                             Impressao.basAlinhamento.enmAlinVertical.Centro,
                                             Impressao.basAlinhamento.enmAlinHorizontal.Esquerda,
                                             0, False, 0)
            fnMontaEstrutura.Textos.Last.sbAdicionaValor(p_objRelatorioDeGrupo.Cabecalho.DataHora)

            'Monta os detalhes
            fnMontaEstrutura.sbAdicionaTexto(System.Drawing.Color.Black,
                                             "ARIAL",
                                             9,
                                             2, 37,
                                             System.Drawing.FontStyle.Bold,
                                             0, 0,
                                             Impressao.basAlinhamento.enmAlinVertical.Centro,
                                             Impressao.basAlinhamento.enmAlinHorizontal.Esquerda,
                                             0, False, 0)
            ' Column titles sit at y 37, between the lines at 34 and 40, and use the same order as
            ' the data columns in fnMontaPagina and the fields of the TXT export.
            fnMontaEstrutura.Textos.Last.sbAdicionaValor("Código")

            fnMontaEstrutura.sbAdicionaTexto(System.Drawing.Color.Black,
                                            "ARIAL",
                                            9,
                                            24, 37,
                                            System.Drawing.FontStyle.Bold,
                                            0, 0,
                                            Impressao.basAlinhamento.enmAlinVertical.Centro,
                                            Impressao.basAlinhamento.enmAlinHorizontal.Esquerda,
                                            0, False, 0)
            fnMontaEstrutura.Textos.Last.sbAdicionaValor("Descrição")

            fnMontaEstrutura.sbAdicionaTexto(System.Drawing.Color.Black,
                                            "ARIAL",
                                            9,
                                            82, 37,
                                            System.Drawing.FontStyle.Bold,
                                            0, 0,
                                            Impressao.basAlinhamento.enmAlinVertical.Centro,
                                            Impressao.basAlinhamento.enmAlinHorizontal.Esquerda,
                                            0, False, 0)
            fnMontaEstrutura.Textos.Last.sbAdicionaValor("Grupo")

            fnMontaEstrutura.sbAdicionaTexto(System.Drawing.Color.Black,
                                           "ARIAL",
                                            9,
                                           97, 37,
                                           System.Drawing.FontStyle.Bold,
                                           0, 0,
                                           Impressao.basAlinhamento.enmAlinVertical.Centro,
                                           Impressao.basAlinhamento.enmAlinHorizontal.Esquerda,
                                           0, False, 0)
            fnMontaEstrutura.Textos.Last.sbAdicionaValor("Nível")

            fnMontaEstrutura.sbAdicionaTexto(System.Drawing.Color.Black,
                                           "ARIAL",
                                           9,
                                           112, 37,
                                           System.Drawing.FontStyle.Bold,
                                           0, 0,
                                           Impressao.basAlinhamento.enmAlinVertical.Centro,
                                           Impressao.basAlinhamento.enmAlinHorizontal.Esquerda,
                                           0, False, 0)
            fnMontaEstrutura.Textos.Last.sbAdicionaValor("Tipo Nível")

            fnMontaEstrutura.sbAdicionaTexto(System.Drawing.Color.Black,
                                           "ARIAL",
                                           9,
                                           134, 37,
                                           System.Drawing.FontStyle.Bold,
                                           0, 0,
                                           Impressao.basAlinhamento.enmAlinVertical.Centro,
                                           Impressao.basAlinhamento.enmAlinHorizontal.Esquerda,
                                           0, False, 0)
            fnMontaEstrutura.Textos.Last.sbAdicionaValor("Bonificação")

            fnMontaEstrutura.sbAdicionaTexto(System.Drawing.Color.Black,
                                           "ARIAL",
                                           9,
                                           157, 37,
                                           System.Drawing.FontStyle.Bold,
                                           0, 0,
                                           Impressao.basAlinhamento.enmAlinVertical.Centro,
                                           Impressao.basAlinhamento.enmAlinHorizontal.Esquerda,
                                           0, False, 0)
            fnMontaEstrutura.Textos.Last.sbAdicionaValor("Mensagem")


            fnMontaEstrutura.sbAdicionaTexto(System.Drawing.Color.Black,
                                             "ARIAL",
                                             9,
                                             2, 31.5,
                                             System.Drawing.FontStyle.Regular,
                                             0, 0,
                                             Impressao.basAlinhamento.enmAlinVertical.Centro,
                                             Impressao.basAlinhamento.enmAlinHorizontal.Esquerda,
                                             0, False, 0)
            ' The information line at y 31.5 falls between the lines at 29 and 34 and shows
            ' Cabecalho.Informacao left-aligned from x 2.
            fnMontaEstrutura.Textos.Last.sbAdicionaValor(p_objRelatorioDeGrupo.Cabecalho.Informacao)
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Splits Dados into pages of at most CONST_IntQtdLinhas rows. The first page is created before
    ''' the loop, so an empty Dados still yields one page with its page number and column
    ''' definitions but no rows. For example, with 100 rows, indexes 0 to 42 go to page 1, 43 to 85
    ''' to page 2, and 86 to 99 (14 rows) to page 3.
    ''' </summary>
    Private Function fnMontaDados(ByVal p_objRelatorioDeGrupo As basRelatorioDeGrupo) As System.Collections.Generic.List(Of Impressao.basDadoPagina)
        Try
            fnMontaDados = New System.Collections.Generic.List(Of Impressao.basDadoPagina)()
            Dim intNumPagina As Integer = 1
            ' Count of rows placed on the current page; it is reset to 0 whenever a new page is
            ' opened.
            Dim intS As Integer = 0

            fnMontaDados.Add(fnMontaPagina(p_objRelatorioDeGrupo, intNumPagina))

            For intI As Integer = 0 To p_objRelatorioDeGrupo.Dados.Count - 1

                ' The page break is checked before a row is added rather than after, so no empty
                ' trailing page is created when the row count is an exact multiple of 43.
                If intS >= CONST_IntQtdLinhas Then

                    intNumPagina += 1
                    fnMontaDados.Add(fnMontaPagina(p_objRelatorioDeGrupo, intNumPagina))
                    intS = 0

                End If

                ' These column names must match the names registered in fnMontaPagina exactly, and
                ' rows always go to the last page in the list, which is the one opened most
                ' recently.
                fnMontaDados.Last.sbAdicionaValorAColuna("CODIGO", p_objRelatorioDeGrupo.Dados.Item(intI).Codigo)
                fnMontaDados.Last.sbAdicionaValorAColuna("DESCRICAO", p_objRelatorioDeGrupo.Dados.Item(intI).Descricao)
                fnMontaDados.Last.sbAdicionaValorAColuna("GRUPO", p_objRelatorioDeGrupo.Dados.Item(intI).Grupo)
                fnMontaDados.Last.sbAdicionaValorAColuna("NIVEL", p_objRelatorioDeGrupo.Dados.Item(intI).Nivel)
                fnMontaDados.Last.sbAdicionaValorAColuna("TIPONIVEL", p_objRelatorioDeGrupo.Dados.Item(intI).TipoNivel)
                fnMontaDados.Last.sbAdicionaValorAColuna("BONIFICACAO", p_objRelatorioDeGrupo.Dados.Item(intI).Bonificacao)
                fnMontaDados.Last.sbAdicionaValorAColuna("MENSAGEM", p_objRelatorioDeGrupo.Dados.Item(intI).Mensagem)
                ' Incremented once after all seven values are added, so the counter counts
                ' complete rows on the current page.
                intS += 1

            Next
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Creates the data holder for one page: it places the page number and registers the seven data
    ''' columns at y 43, just below the column-title band at 34 to 40, on the same x positions as
    ''' the titles. Only the page number differs from one page to the next.
    ''' </summary>
    Private Function fnMontaPagina(ByVal p_objRelatorioDeGrupo As basRelatorioDeGrupo,
                                    ByVal p_intNumPagina As Integer) As Impressao.basDadoPagina
        Try
            fnMontaPagina = New Impressao.basDadoPagina()

            ' The page number is converted with CStr and placed at 172, 6, level with the FOLHA
            ' label at 151, 6 in the structure; fnMontaDados starts numbering at 1.
            fnMontaPagina.sbAdicionaTexto(System.Drawing.Color.Black,
                                         "ARIAL",
                                         8,
                                         172, 6,
                                         CStr(p_intNumPagina), System.Drawing.FontStyle.Regular,
                                         0, 4,
                                         Impressao.basAlinhamento.enmAlinVertical.Centro,
                                         Impressao.basAlinhamento.enmAlinHorizontal.Esquerda,
                                         0, False, 0)

            'linha
            fnMontaPagina.sbAdicionaColuna("CODIGO",
                                           System.Drawing.Color.Black,
                                           "ARIAL",
                                           9,
                                           2, 43,
                                           System.Drawing.FontStyle.Regular,
                                           0, 2,
                                           Impressao.basAlinhamento.enmAlinVertical.Centro,
                                           Impressao.basAlinhamento.enmAlinHorizontal.Esquerda,
                                           0)

            ' Each column name here is the key that fnMontaDados uses to add values, so renaming
            ' one here requires the same change there.
            fnMontaPagina.sbAdicionaColuna("DESCRICAO",
                                           System.Drawing.Color.Black,
                                           "ARIAL",
                                           9,
                                           24, 43,
                                           System.Drawing.FontStyle.Regular,
                                           0, 2,
                                           Impressao.basAlinhamento.enmAlinVertical.Centro,
                                           Impressao.basAlinhamento.enmAlinHorizontal.Esquerda,
                                           0)

            fnMontaPagina.sbAdicionaColuna("GRUPO",
                                           System.Drawing.Color.Black,
                                           "ARIAL",
                                           9,
                                           82, 43,
                                           System.Drawing.FontStyle.Regular,
                                           0, 2,
                                           Impressao.basAlinhamento.enmAlinVertical.Centro,
                                           Impressao.basAlinhamento.enmAlinHorizontal.Esquerda,
                                           0)

            fnMontaPagina.sbAdicionaColuna("NIVEL",
                                           System.Drawing.Color.Black,
                                           "ARIAL",
                                           9,
                                           97, 43,
                                           System.Drawing.FontStyle.Regular,
                                           0, 2,
                                           Impressao.basAlinhamento.enmAlinVertical.Centro,
                                           Impressao.basAlinhamento.enmAlinHorizontal.Esquerda,
                                           0)

            fnMontaPagina.sbAdicionaColuna("TIPONIVEL",
                                           System.Drawing.Color.Black,
                                           "ARIAL",
                                           9,
                                           112, 43,
                                           System.Drawing.FontStyle.Regular,
                                           0, 2,
                                           Impressao.basAlinhamento.enmAlinVertical.Centro,
                                           Impressao.basAlinhamento.enmAlinHorizontal.Esquerda,
                                           0)

            fnMontaPagina.sbAdicionaColuna("BONIFICACAO",
                                           System.Drawing.Color.Black,
                                           "ARIAL",
                                           9,
                                           134, 43,
                                           System.Drawing.FontStyle.Regular,
                                           0, 2,
                                           Impressao.basAlinhamento.enmAlinVertical.Centro,
                                           Impressao.basAlinhamento.enmAlinHorizontal.Esquerda,
                                           0)

            ' Mensagem is the last column, starting at 157 and running to the frame edge at 201,
            ' so its 44 units of width make it the second widest after Descricao (24 to 80).
            fnMontaPagina.sbAdicionaColuna("MENSAGEM",
                                           System.Drawing.Color.Black,
                                           "ARIAL",
                                           9,
                                           157, 43,
                                           System.Drawing.FontStyle.Regular,
                                           0, 2,
                                           Impressao.basAlinhamento.enmAlinVertical.Centro,
                                           Impressao.basAlinhamento.enmAlinHorizontal.Esquerda,
                                           0)

        Catch ex As Exception
            Throw ex
        End Try
    End Function
End Class
