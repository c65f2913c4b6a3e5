' Builds a stock analysis report of items (code, description, stock, sale, cost, cost value, sale
' value) and sends it to the printer, to a PDF file or to a delimited text file. Printing and PDF
' both go through fnMontaImpressao, which sets up a landscape A4 page, splits long descriptions
' into extra rows, then builds the fixed page frame and the paginated rows. Because the split rows
' replace the caller's Dados list, a text export made after a print or PDF of the same object
' writes the split rows, while one made before writes the original items. The two fields hold the
' assembled print and the printing helper between steps of one call.
Imports Impressao
Imports System.Drawing
Imports sa_glo_FuncoesGlobais

Public Class negRelatorioRelatoriosemmovimento
    ''' <summary>
    ''' Replaced by each print or PDF call with the newly assembled report.
    ''' </summary>
    Private objImpressao As basImpressao
    ''' <summary>
    ''' Created at the start of each print or PDF call and released once the job has been handed
    ''' over.
    ''' </summary>
    Private objNegImpressao As NegImprimir
    'ROTINAS DE CONSTATES PARA POSICIONAMENTOIMPRESSÃO
    Private Const CONST_IntQtdLinhas As Integer = 40
    Private Const CONST_BordaEsquerda As Single = 5
    Private Const CONST_BordaSuperior As Single = 5
    ''' <summary>
    ''' Maximum width passed to Globais.fnQuebraTexto when breaking item descriptions into several
    ''' rows.
    ''' </summary>
    Private Const CONST_LIMITEDESCRICAO As Integer = 30


#Region " Métodos Friend "

    ''' <summary>
    ''' Assembles the report and hands it to NegImprimir; p_blnVisualizar chooses preview instead of
    ''' direct printing.
    ''' </summary>
    Friend Sub sbImprimir(p_objRelatoriosemmovimento As basRelatoriosemmovimento, p_blnVisualizar As Boolean, p_strCaminhoLogoTipo As String)
        Try
            'GERANDO IMPRESSÃO
            objNegImpressao = New NegImprimir
            objImpressao = fnMontaImpressao(p_objRelatoriosemmovimento, p_blnVisualizar, p_strCaminhoLogoTipo)
            objNegImpressao.sbImprimir(objImpressao)
            objNegImpressao = Nothing
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Same assembly as sbImprimir but with preview off, and the result is written as a PDF at
    ''' p_strCaminho.
    ''' </summary>
    Friend Sub sbGerarPDF(p_objRelatoriosemmovimento As basRelatoriosemmovimento, p_strCaminho As String, p_strCaminhoLogoTipo As String)
        Try
            objNegImpressao = New NegImprimir
            objImpressao = fnMontaImpressao(p_objRelatoriosemmovimento, False, p_strCaminhoLogoTipo)
            objNegImpressao.sbImprimirPdf(objImpressao, p_strCaminho)
            objNegImpressao = Nothing
        Catch ex As Exception
            Throw ex
        End Try
    End Sub
    ''' <summary>
    ''' Writes a header row and then one line per entry in Dados, with the seven fields joined by
    ''' p_chrSeparador in the same order as the header.
    ''' </summary>
    Friend Sub sbGerarTXT(p_objRelatoriosemmovimento As basRelatoriosemmovimento, p_strCaminho As String, p_chrSeparador As Char)
        Try
            ' False overwrites any existing file; the text is written with the UTF-16 encoding
            ' that Encoding.Unicode selects.
            Using sw As New System.IO.StreamWriter(p_strCaminho, False, System.Text.Encoding.Unicode)
            Dim strLinha As String = "Coditem2" & p_chrSeparador & "Dscitem2" & p_chrSeparador & "DEstoque" & p_chrSeparador & "DVenda" & p_chrSeparador & "DCusto" & p_chrSeparador & "DValorCusto" & p_chrSeparador & "DValorVenda"
            sw.WriteLine(strLinha)
            Dim linha As Integer
            ' Dados is read as it currently stands: after a print or PDF call, continuation rows
            ' from description splitting appear here with empty code and value fields.
            For linha = 0 To p_objRelatoriosemmovimento.Dados.Count - 1
                strLinha = p_objRelatoriosemmovimento.Dados(linha).Coditem2 & p_chrSeparador
                strLinha &= p_objRelatoriosemmovimento.Dados(linha).Dscitem2 & p_chrSeparador
                strLinha &= p_objRelatoriosemmovimento.Dados(linha).DEstoque & p_chrSeparador
                strLinha &= p_objRelatoriosemmovimento.Dados(linha).DVenda & p_chrSeparador
                strLinha &= p_objRelatoriosemmovimento.Dados(linha).DCusto & p_chrSeparador
                strLinha &= p_objRelatoriosemmovimento.Dados(linha).DValorCusto & p_chrSeparador
                strLinha &= p_objRelatoriosemmovimento.Dados(linha).DValorVenda
                sw.WriteLine(strLinha)
            Next
            End Using
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

#End Region

#Region " Métodos Privados "
#Region " Estruturar Impressão "

    ''' <summary>
    ''' Configures the page, reshapes the rows, then fills the structure and the data; the row
    ''' splitting must come before fnMontaDados because pagination counts the split rows.
    ''' </summary>
    Private Function fnMontaImpressao(p_objRelatoriosemmovimento As basRelatoriosemmovimento, p_blnVisualizar As Boolean, p_strCaminhoLogoTipo As String) As Impressao.basImpressao
        Try
            Dim objImpressao As New basImpressao
            'Configuração da página 
            objImpressao.Configuracao.Preview = p_blnVisualizar           'exibe a impressão como preview
            objImpressao.Configuracao.ExibeDialogo = True                 'exibe a caixa de diálogo para o usuário, durante da impressão
            ' Height 297 and width 210 are A4 sizes; the landscape orientation gives the 287 by
            ' 201 drawing area used by the frame and columns below.
            objImpressao.Configuracao.Orientacao = basConfiguracao.enmOrientacao.Paisagem
            objImpressao.Configuracao.Tamanho.Altura = 297
            objImpressao.Configuracao.Tamanho.Largura = 210
            objImpressao.Configuracao.BordaEsquerda = 5
            objImpressao.Configuracao.BordaSuperior = 5

            ' Written back into the caller's object, so the split rows outlive this call and are
            ' what a later sbGerarTXT exports.
            p_objRelatoriosemmovimento.Dados = fnLimitarDescricao(p_objRelatoriosemmovimento.Dados)
            'Monta a impressão
            objImpressao.Estrutura = fnMontaEstrutura(p_objRelatoriosemmovimento, p_strCaminhoLogoTipo)
            objImpressao.Dados = fnMontaDados(p_objRelatoriosemmovimento)
            Return objImpressao
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Draws the fixed layout: outer border, three horizontal rules, six column dividers, the
    ''' title, the column headings, and the company and user header with labels in bold and values
    ''' in italics taken from Cabecalho.
    ''' </summary>
    Private Function fnMontaEstrutura(p_objRelatoriosemmovimento As basRelatoriosemmovimento, p_strCaminhoLogoTipo As String) As basEstrutura
        Try
            Dim objEstrutura As New basEstrutura
            objEstrutura.ImagemFundo = New basImagem
            objEstrutura.ImagemFundo.Caminho = p_strCaminhoLogoTipo
            objEstrutura.ImagemFundo.Posicao.X = 4
            objEstrutura.ImagemFundo.Posicao.Y = 4
            objEstrutura.ImagemFundo.Tamanho.Altura = 15
            objEstrutura.ImagemFundo.Tamanho.Largura = 40
            objEstrutura.ImagemFundo.Opacidade = 100
            objEstrutura.ImagemFundo.TonsDeCinza = False
            ' Outer border spanning 287 across and 201 down from the origin, the same extents the
            ' dividers and row separators reach.
            objEstrutura.sbAdicionaRetangulo(Color.Black, 0.25, 201, 287, 0, 0)
            ' Rules at y 22, 29 and 35 mark off the company header, the title band (title at y 26)
            ' and the column heading band (headings at y 32).
            objEstrutura.sbAdicionaLinha(Color.Black, 0.25, 0, 22, 287.5, 22)
            objEstrutura.sbAdicionaLinha(Color.Black, 0.25, 0, 29, 287.5, 29)
            objEstrutura.sbAdicionaLinha(Color.Black, 0.25, 0, 35, 287, 35)

            ' Vertical dividers at x 30, 120, 150, 180, 215 and 250, running from y 29 to the
            ' bottom, split the width into seven columns; each data column in fnMontaPagina is
            ' placed just inside one of them, e.g. stock right-aligned at 142 inside the 120 to
            ' 150 column.
            objEstrutura.sbAdicionaLinha(Color.Black, 0.25, 30, 29, 30, 201)
            objEstrutura.sbAdicionaLinha(Color.Black, 0.25, 120, 29, 120, 201)
            objEstrutura.sbAdicionaLinha(Color.Black, 0.25, 150, 29, 150, 201)
            objEstrutura.sbAdicionaLinha(Color.Black, 0.25, 180, 29, 180, 201)
            objEstrutura.sbAdicionaLinha(Color.Black, 0.25, 215, 29, 215, 201)
            objEstrutura.sbAdicionaLinha(Color.Black, 0.25, 250, 29, 250, 201)


            objEstrutura.sbAdicionaTexto(Color.Black, "ARIAL", 14, 185, 26, FontStyle.Bold)
            objEstrutura.Textos.Last.sbAdicionaValor("Relatório de Análise de estoque")

            objEstrutura.sbAdicionaTexto(Color.Black, "ARIAL", 8, 26, 32, FontStyle.Bold, , , , basAlinhamento.enmAlinHorizontal.Direita)
            objEstrutura.Textos.Last.sbAdicionaValor("Codigo do item")

            objEstrutura.sbAdicionaTexto(Color.Black, "ARIAL", 8, 87, 32, FontStyle.Bold)
            objEstrutura.Textos.Last.sbAdicionaValor("Descrição do item")

            objEstrutura.sbAdicionaTexto(Color.Black, "ARIAL", 8, 140, 32, FontStyle.Bold, , , , basAlinhamento.enmAlinHorizontal.Direita)
            objEstrutura.Textos.Last.sbAdicionaValor("Estoque")

            objEstrutura.sbAdicionaTexto(Color.Black, "ARIAL", 8, 170, 32, FontStyle.Bold)
            objEstrutura.Textos.Last.sbAdicionaValor("Venda")

            objEstrutura.sbAdicionaTexto(Color.Black, "ARIAL", 8, 202, 32, FontStyle.Bold)
            objEstrutura.Textos.Last.sbAdicionaValor("Custo")

            objEstrutura.sbAdicionaTexto(Color.Black, "ARIAL", 8, 242, 32, FontStyle.Bold, , , , basAlinhamento.enmAlinHorizontal.Direita)
            objEstrutura.Textos.Last.sbAdicionaValor("Valor do custo")
            objEstrutura.sbAdicionaTexto(Color.Black, "ARIAL", 8, 280, 32, FontStyle.Bold, , , , basAlinhamento.enmAlinHorizontal.Direita)
            objEstrutura.Textos.Last.sbAdicionaValor("Valor da venda")

            ' Header labels sit at left and right blocks; each matching value below starts
            ' slightly to the right of its label on the same y (7, 12 or 17).
            objEstrutura.sbAdicionaTexto(Color.Black, "ARIAL", 8, 79, 7, FontStyle.Bold)
            objEstrutura.Textos.Last.sbAdicionaValor("Empresa:")
            objEstrutura.sbAdicionaTexto(Color.Black, "ARIAL", 8, 80, 12, FontStyle.Bold)
            objEstrutura.Textos.Last.sbAdicionaValor("INSC.EST:")

            objEstrutura.sbAdicionaTexto(Color.Black, "ARIAL", 8, 74, 17, FontStyle.Bold)
            objEstrutura.Textos.Last.sbAdicionaValor("CNPJ:")

            objEstrutura.sbAdicionaTexto(Color.Black, "ARIAL", 8, 220, 7, FontStyle.Bold)
            objEstrutura.Textos.Last.sbAdicionaValor("FOLHA:")

            objEstrutura.sbAdicionaTexto(Color.Black, "ARIAL", 8, 220, 12, FontStyle.Bold)
            objEstrutura.Textos.Last.sbAdicionaValor("USUARIO:")
            objEstrutura.sbAdicionaTexto(Color.Black, "ARIAL", 8, 220, 17, FontStyle.Bold)
            objEstrutura.Textos.Last.sbAdicionaValor("DATA\HORA:")


            ' Values come straight from Cabecalho; the sheet number is whatever strFolha holds,
            ' not computed from the pages built in fnMontaDados.
            objEstrutura.sbAdicionaTexto(Color.Black, "ARIAL", 8, 105, 7, FontStyle.Italic)
            objEstrutura.Textos.Last.sbAdicionaValor(p_objRelatoriosemmovimento.Cabecalho.strEmpresa)
            objEstrutura.sbAdicionaTexto(Color.Black, "ARIAL", 8, 100, 12, FontStyle.Italic)
            objEstrutura.Textos.Last.sbAdicionaValor(p_objRelatoriosemmovimento.Cabecalho.strINSC)

            objEstrutura.sbAdicionaTexto(Color.Black, "ARIAL", 8, 101, 17, FontStyle.Italic)
            objEstrutura.Textos.Last.sbAdicionaValor(p_objRelatoriosemmovimento.Cabecalho.strCNPJ)

            objEstrutura.sbAdicionaTexto(Color.Black, "ARIAL", 8, 242, 7, FontStyle.Italic)
            objEstrutura.Textos.Last.sbAdicionaValor(p_objRelatoriosemmovimento.Cabecalho.strFolha)

            objEstrutura.sbAdicionaTexto(Color.Black, "ARIAL", 8, 244, 12, FontStyle.Italic)
            objEstrutura.Textos.Last.sbAdicionaValor(p_objRelatoriosemmovimento.Cabecalho.strUsuario)
            objEstrutura.sbAdicionaTexto(Color.Black, "ARIAL", 8, 247, 17, FontStyle.Italic)
            objEstrutura.Textos.Last.sbAdicionaValor(p_objRelatoriosemmovimento.Cabecalho.strData_Hora)

            Return objEstrutura
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Spreads the rows over pages of at most CONST_IntQtdLinhas rows, filling the seven named
    ''' columns of the last page, and attaches a thin horizontal rule under rows that close an item.
    ''' </summary>
    Private Function fnMontaDados(p_objRelatoriosemmovimento As basRelatoriosemmovimento) As List(Of basDadoPagina)
        Try
            ' Rule 1.5 below the row's top, across the full 0 to 287 width, passed along with the
            ' sale value cell.
            Dim objLinha As New basLinha
            objLinha.PontoA.X = 0
            objLinha.PontoA.Y = 1.5
            objLinha.PontoB.X = 287
            objLinha.PontoB.Y = 1.5
            objLinha.Traco.Cor = Color.Black
            objLinha.Traco.Espessura = 0

            Dim lstDadoPagina As New List(Of basDadoPagina)
            Dim intNumPag As Integer = 1            'numeração de página
            Dim intCon As Integer = 0               'contador
            'adiciona a primeira página
            lstDadoPagina.Add(fnMontaPagina(p_objRelatoriosemmovimento, intNumPag))

            'faz a inclusão das linhas nas colunas
            Dim ultimalinha As Integer = p_objRelatoriosemmovimento.Dados.Count - 1
            For intlinha As Integer = 0 To ultimalinha
                ' Checked before adding a row, so a page only opens when a row needs it; for 85
                ' rows the pages hold 40, 40 and 5 rows.
                If intCon >= CONST_IntQtdLinhas Then
                    intNumPag += 1
                    lstDadoPagina.Add(fnMontaPagina(p_objRelatoriosemmovimento, intNumPag))
                    intCon = 0
                End If

                lstDadoPagina.Last.sbAdicionaValorAColuna("CODITEM2", p_objRelatoriosemmovimento.Dados(intlinha).Coditem2)
                lstDadoPagina.Last.sbAdicionaValorAColuna("DSCITEM2", p_objRelatoriosemmovimento.Dados(intlinha).Dscitem2)
                lstDadoPagina.Last.sbAdicionaValorAColuna("DESTOQUE", p_objRelatoriosemmovimento.Dados(intlinha).DEstoque)
                lstDadoPagina.Last.sbAdicionaValorAColuna("DVENDA", p_objRelatoriosemmovimento.Dados(intlinha).DVenda)
                lstDadoPagina.Last.sbAdicionaValorAColuna("DCUSTO", p_objRelatoriosemmovimento.Dados(intlinha).DCusto)
                lstDadoPagina.Last.sbAdicionaValorAColuna("DVALORCUSTO", p_objRelatoriosemmovimento.Dados(intlinha).DValorCusto)
                ' Only the last split row of an item carries a sale value, so the rule appears
                ' after each complete item rather than between its description rows; rows whose
                ' sale value is empty get none. The intCon < 39 test leaves it off the 40th row of
                ' a page, the one that sits against the bottom of the frame.
                If p_objRelatoriosemmovimento.Dados(intlinha).DValorVenda <> "" And intCon < 39 Then
                    lstDadoPagina.Last.sbAdicionaValorAColuna("DVALORVENDA", p_objRelatoriosemmovimento.Dados(intlinha).DValorVenda, objLinha)
                Else
                    lstDadoPagina.Last.sbAdicionaValorAColuna("DVALORVENDA", p_objRelatoriosemmovimento.Dados(intlinha).DValorVenda)
                End If
                ' Counts rows on the current page; reset to zero whenever a new page is opened.
                intCon += 1
            Next

            Return lstDadoPagina
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Defines the seven columns for one page in font size 9, starting at y 37 just below the
    ''' heading rule at 35; the column names must match those used in fnMontaDados.
    ''' </summary>
    Private Function fnMontaPagina(p_objRelatoriosemmovimento As basRelatoriosemmovimento, p_intNumPagina As Integer) As basDadoPagina
        Try
            Dim objDadoPagina As New basDadoPagina
            objDadoPagina.sbAdicionaColuna("CODITEM2", Color.Black, "ARIAL", 9, 23, 37, FontStyle.Regular, , , basAlinhamento.enmAlinVertical.Centro, basAlinhamento.enmAlinHorizontal.Direita, 0)
            objDadoPagina.sbAdicionaColuna("DSCITEM2", Color.Black, "ARIAL", 9, 31, 37, FontStyle.Regular, , , basAlinhamento.enmAlinVertical.Centro, basAlinhamento.enmAlinHorizontal.Esquerda, 0)
            objDadoPagina.sbAdicionaColuna("DESTOQUE", Color.Black, "ARIAL", 9, 142, 37, FontStyle.Regular, , , basAlinhamento.enmAlinVertical.Centro, basAlinhamento.enmAlinHorizontal.Direita, 0)
            objDadoPagina.sbAdicionaColuna("DVENDA", Color.Black, "ARIAL", 9, 172, 37, FontStyle.Regular, , , basAlinhamento.enmAlinVertical.Centro, basAlinhamento.enmAlinHorizontal.Direita, 0)
            objDadoPagina.sbAdicionaColuna("DCUSTO", Color.Black, "ARIAL", 9, 205, 37, FontStyle.Regular, , , basAlinhamento.enmAlinVertical.Centro, basAlinhamento.enmAlinHorizontal.Direita, 0)
            objDadoPagina.sbAdicionaColuna("DVALORCUSTO", Color.Black, "ARIAL", 9, 240, 37, FontStyle.Regular, , , basAlinhamento.enmAlinVertical.Centro, basAlinhamento.enmAlinHorizontal.Direita, 0)
            objDadoPagina.sbAdicionaColuna("DVALORVENDA", Color.Black, "ARIAL", 9, 275, 37, FontStyle.Regular, , , basAlinhamento.enmAlinVertical.Centro, basAlinhamento.enmAlinHorizontal.Direita, 0)

            Return objDadoPagina
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Turns each item into one row per piece of its description, as broken by
    ''' Globais.fnQuebraTexto with a limit of 30. The code goes only on the first row and the stock,
    ''' sale and cost values only on the last. A description broken into three pieces gives three
    ''' rows: code plus piece one, piece two alone, then piece three with the values. A description
    ''' with one piece keeps everything on one row. If the breaker returns no pieces, the item
    ''' produces no rows.
    ''' </summary>
    Private Function fnLimitarDescricao(p_objDados As List(Of basDadosRelatoriosemmovimento)) As List(Of basDadosRelatoriosemmovimento)
        Try
            Dim lstDados As New List(Of basDadosRelatoriosemmovimento)
            Dim XE_DES_DESCRICAOITEM As List(Of String)
            Dim qtdLinhasDscItem As Integer
            Dim linha As Integer
            For Each item In p_objDados

                XE_DES_DESCRICAOITEM = Globais.fnQuebraTexto(item.Dscitem2, CONST_LIMITEDESCRICAO).ToList
                qtdLinhasDscItem = XE_DES_DESCRICAOITEM.Count

                For linha = 0 To qtdLinhasDscItem - 1
                    lstDados.Add(New basDadosRelatoriosemmovimento)
                    If linha = 0 Then
                        lstDados.Last.Coditem2 = item.Coditem2
                    End If
                    ' Trimmed so the spaces left at break points do not shift the left-aligned
                    ' description column.
                    lstDados.Last.Dscitem2 = XE_DES_DESCRICAOITEM(linha).Trim
                    ' Values go on the last piece so they print beside the end of the description;
                    ' fnMontaDados relies on this to place the item separator.
                    If linha = qtdLinhasDscItem - 1 Then
                        lstDados.Last.DEstoque = item.DEstoque
                        lstDados.Last.DVenda = item.DVenda
                        lstDados.Last.DCusto = item.DCusto
                        lstDados.Last.DValorCusto = item.DValorCusto
                        lstDados.Last.DValorVenda = item.DValorVenda
                    End If
                Next
            Next
            Return lstDados
        Catch ex As Exception
            Throw ex
        End Try
    End Function

#End Region


#End Region

End Class
