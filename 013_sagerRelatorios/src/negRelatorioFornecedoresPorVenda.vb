' Builds a report of suppliers ranked by sales and sends it to the printer (optionally previewed),
' to a PDF file, or to a delimited text file. The print and PDF paths share fnMontaImpressao,
' which assembles a basImpressao from four parts: an A4 portrait page configuration, one
' substitution pattern, a fixed layout from fnMontaEstrutura, and paged row data from
' fnMontaDados. fnMontaDados opens each page through fnMontaPagina, splits the rows into blocks of
' CONST_IntQtdLinhas and puts the totals on the last page only. The text export skips this model
' and writes the rows straight to disk. Both fields are overwritten on every print or PDF call, so
' one instance should produce one report at a time.
Imports Impressao
Imports System.IO
Imports System.Text

Public Class negRelatorioFornecedoresPorVenda

    ''' <summary>
    ''' Holds the last model built by fnMontaImpressao. It is replaced on each print or PDF call
    ''' and, unlike objNegImpressao, is not reset to Nothing afterwards.
    ''' </summary>
    Private objImpressao As basImpressao
    Private objNegImpressao As NegImprimir

    ''' <summary>
    ''' Maximum number of data rows on one page. For example, 80 rows become pages of 37, 37 and 6.
    ''' </summary>
    Const CONST_IntQtdLinhas As Integer = 37
    ''' <summary>
    ''' Left and top margins are handed to Configuracao in the same units as the 210 by 297 page
    ''' size set in fnMontaImpressao.
    ''' </summary>
    Const CONST_BordaEsquerda As Single = 5
    Const CONST_BordaSuperior As Single = 5

    ''' <summary>
    ''' p_blnVisualizar only sets Configuracao.Preview. The print dialog is always requested,
    ''' because fnMontaImpressao fixes ExibeDialogo to True.
    ''' </summary>
    Friend Sub sbImprimir(p_objRelatorioFornecedoresPorVenda As basRelatorioFornecedoresPorVenda, p_blnVisualizar As Boolean)
        Try
            objNegImpressao = New NegImprimir
            objImpressao = fnMontaImpressao(p_objRelatorioFornecedoresPorVenda, p_blnVisualizar)

            objNegImpressao.sbImprimir(objImpressao)
            objNegImpressao = Nothing

        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Builds the same model as printing but with preview off, then passes the model and the target
    ''' path to sbImprimirPdf.
    ''' </summary>
    Friend Sub sbGerarPDF(p_objRelatorioFornecedoresPorVenda As basRelatorioFornecedoresPorVenda, p_strCaminho As String)

        Try
            objNegImpressao = New NegImprimir
            objImpressao = fnMontaImpressao(p_objRelatorioFornecedoresPorVenda, False)
            objNegImpressao.sbImprimirPdf(objImpressao, p_strCaminho)

            objNegImpressao = Nothing
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Writes one line per entry in Dados with four fields joined by p_chrSeparador: code, name,
    ''' QtdNotas and ValTotal. Names are written in full here, unlike the printed report, which
    ''' shortens them. strValorTotal is used only in the closing total line.
    ''' </summary>
    Friend Sub sbGerarTXT(p_objRelatorioFornecedoresPorVenda As basRelatorioFornecedoresPorVenda, p_strCaminho As String, p_chrSeparador As Char, strValorTotal As String)
        Try
            ' Append is False, so an existing file at p_strCaminho is overwritten.
            ' Encoding.Unicode writes UTF-16 little-endian text with a byte-order mark.
            Using objTexto As New StreamWriter(p_strCaminho, False, Encoding.Unicode)

            Dim strLinha As String

            strLinha = "Codigo" & p_chrSeparador & "Nome Fornecedor" & p_chrSeparador & "Valor" & p_chrSeparador & "% Valor"
            objTexto.WriteLine(strLinha)

            For i = 0 To p_objRelatorioFornecedoresPorVenda.Dados.Count - 1
                strLinha = p_objRelatorioFornecedoresPorVenda.Dados(i).CodFornecedor & p_chrSeparador
                strLinha += p_objRelatorioFornecedoresPorVenda.Dados(i).NomeFornecedor & p_chrSeparador
                strLinha += p_objRelatorioFornecedoresPorVenda.Dados(i).QtdNotas & p_chrSeparador
                strLinha += p_objRelatorioFornecedoresPorVenda.Dados(i).ValTotal
                objTexto.WriteLine(strLinha)
            Next

            ' Writes a line containing a single semicolon between the rows and the total line,
            ' whatever separator was chosen.
            strLinha = ";"
            objTexto.WriteLine(strLinha)
            ' Produces four fields to match the header: "Total:", an empty field, strValorTotal,
            ' and the fixed text "100%".
            strLinha = "Total:" & p_chrSeparador & p_chrSeparador & strValorTotal & p_chrSeparador & "100%"
            objTexto.WriteLine(strLinha)
            objTexto.Close()
            End Using

        Catch ex As Exception
            Throw ex
        End Try

    End Sub

    ''' <summary>
    ''' Fills the model in a fixed order: configuration, substitution patterns, layout, then paged
    ''' data. The page is 210 wide by 297 high in portrait orientation, and the function name serves
    ''' as the return variable.
    ''' </summary>
    Private Function fnMontaImpressao(ByVal p_objRelatorioFornecedoresPorVenda As basRelatorioFornecedoresPorVenda, ByVal p_blnVisualizar As Boolean) As basImpressao
        Try
            fnMontaImpressao = New basImpressao
            fnMontaImpressao.Configuracao.Preview = p_blnVisualizar
            fnMontaImpressao.Configuracao.ExibeDialogo = True
            fnMontaImpressao.Configuracao.Orientacao = basConfiguracao.enmOrientacao.Retrato
            fnMontaImpressao.Configuracao.Tamanho.Altura = 297
            fnMontaImpressao.Configuracao.Tamanho.Largura = 210
            fnMontaImpressao.Configuracao.BordaEsquerda = CONST_BordaEsquerda
            fnMontaImpressao.Configuracao.BordaSuperior = CONST_BordaSuperior
            ' The pattern key must match the "#QtdFornecedores" token in the title text written by
            ' fnMontaEstrutura, so the two strings have to be changed together.
            fnMontaImpressao.Configuracao.PadroesDeSubstituicao = fnMontaMatrizDeSubstituicao(p_objRelatorioFornecedoresPorVenda)
            fnMontaImpressao.Estrutura = fnMontaEstrutura(p_objRelatorioFornecedoresPorVenda)
            fnMontaImpressao.Dados = fnMontaDados(p_objRelatorioFornecedoresPorVenda)
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Returns a pattern set with exactly one entry, which pairs the title token with
    ''' Cabecalho.SubsQtdFornecedores.
    ''' </summary>
    Private Function fnMontaMatrizDeSubstituicao(ByVal p_objRelatorioFornecedoresPorVenda As basRelatorioFornecedoresPorVenda) As basPadroesDeSubstituicao

        Try
            fnMontaMatrizDeSubstituicao = New basPadroesDeSubstituicao
            fnMontaMatrizDeSubstituicao.Padrao.Add(New basPadrao)

            fnMontaMatrizDeSubstituicao.Padrao.Last.Chave = "#QtdFornecedores"
            fnMontaMatrizDeSubstituicao.Padrao.Last.Valor = p_objRelatorioFornecedoresPorVenda.Cabecalho.SubsQtdFornecedores

        Catch ex As Exception
            Throw ex
        End Try

    End Function

    ''' <summary>
    ''' Builds the fixed page layout: the logo at the top left, an outer frame, two horizontal
    ''' rules, the header labels with their values, the month/year line and the column captions. All
    ''' coordinates are in the same units as the page size.
    ''' </summary>
    Private Function fnMontaEstrutura(ByVal p_objRelatorioFornecedoresPorVenda As basRelatorioFornecedoresPorVenda) As basEstrutura
        Try
            fnMontaEstrutura = New basEstrutura

            fnMontaEstrutura.ImagemFundo = New basImagem
            fnMontaEstrutura.ImagemFundo.Caminho = "C:\Elroro\Imagem\Logo.Png"
            fnMontaEstrutura.ImagemFundo.Posicao.X = 4
            fnMontaEstrutura.ImagemFundo.Posicao.Y = 4
            fnMontaEstrutura.ImagemFundo.Tamanho.Altura = 15
            fnMontaEstrutura.ImagemFundo.Tamanho.Largura = 40
            fnMontaEstrutura.ImagemFundo.Opacidade = 100
            fnMontaEstrutura.ImagemFundo.TonsDeCinza = False

            'Grava Os retângulos
            fnMontaEstrutura.sbAdicionaRetangulo(Drawing.Color.Black, 0.25, 287, 201, 0, 0)

            'Grava Série de Linhas
            fnMontaEstrutura.sbAdicionaLinha(Drawing.Color.Black, 0.25, 0, 32, 201, 32)
            ' The rules at y=32 and y=40 enclose the caption row at y=37. The month/year line at
            ' y=28 sits just above the first rule.
            fnMontaEstrutura.sbAdicionaLinha(Drawing.Color.Black, 0.25, 0, 40, 201, 40)

            'Grava Títulos, Cabeçalho e Linhas
            fnMontaEstrutura.sbAdicionaTexto(Drawing.Color.Black, "ARIAL", 11, 100, 24, FontStyle.Bold, 0, 0, basAlinhamento.enmAlinVertical.Centro, basAlinhamento.enmAlinHorizontal.Centro, 0, False, 0)
            ' "#QtdFornecedores" is the key registered in fnMontaMatrizDeSubstituicao, which is
            ' how the supplier count from Cabecalho gets into the title.
            fnMontaEstrutura.Textos.Last.sbAdicionaValor("Relatório dos #QtdFornecedores Melhores Fornecedores por Venda")

            ' On the left, labels sit at x=3 and their values at x=19 on the same rows (y=6, 11
            ' and 16) for company, system and module.
            fnMontaEstrutura.sbAdicionaTexto(Drawing.Color.Black, "ARIAL", 8, 3, 6, FontStyle.Bold, 0, 0, basAlinhamento.enmAlinVertical.Centro, basAlinhamento.enmAlinHorizontal.Esquerda, 0, False, 0)
            fnMontaEstrutura.Textos.Last.sbAdicionaValor("Empresa:")

            fnMontaEstrutura.sbAdicionaTexto(Drawing.Color.Black, "ARIAL", 8, 3, 11, FontStyle.Bold, 0, 0, basAlinhamento.enmAlinVertical.Centro, basAlinhamento.enmAlinHorizontal.Esquerda, 0, False, 0)
            fnMontaEstrutura.Textos.Last.sbAdicionaValor("Sistema:")

            fnMontaEstrutura.sbAdicionaTexto(Drawing.Color.Black, "ARIAL", 8, 3, 16, FontStyle.Bold, 0, 0, basAlinhamento.enmAlinVertical.Centro, basAlinhamento.enmAlinHorizontal.Esquerda, 0, False, 0)
            fnMontaEstrutura.Textos.Last.sbAdicionaValor("Módulo:")

            ' On the right, labels sit at x=160: "Data:" at y=6, "Hora:" at y=11 and "Pag.:" at
            ' y=16. Their values are at x=177 and x=180, and the page number comes from the
            ' NUMEROPAGINA column at x=190 that fnMontaPagina defines.
            fnMontaEstrutura.sbAdicionaTexto(Drawing.Color.Black, "ARIAL", 8, 160, 16, FontStyle.Regular, 0, 0, basAlinhamento.enmAlinVertical.Centro, basAlinhamento.enmAlinHorizontal.Esquerda, 0, False, 0)
            fnMontaEstrutura.Textos.Last.sbAdicionaValor("Pag.:")

            fnMontaEstrutura.sbAdicionaTexto(Drawing.Color.Black, "ARIAL", 8, 160, 11, FontStyle.Regular, 0, 0, basAlinhamento.enmAlinVertical.Centro, basAlinhamento.enmAlinHorizontal.Esquerda, 0, False, 0)
            fnMontaEstrutura.Textos.Last.sbAdicionaValor("Hora:")

            fnMontaEstrutura.sbAdicionaTexto(Drawing.Color.Black, "ARIAL", 8, 19, 6, FontStyle.Regular, 0, 0, basAlinhamento.enmAlinVertical.Centro, basAlinhamento.enmAlinHorizontal.Esquerda, 0, False, 0)
            fnMontaEstrutura.Textos.Last.sbAdicionaValor(p_objRelatorioFornecedoresPorVenda.Cabecalho.NomeEmpresa)
            fnMontaEstrutura.sbAdicionaTexto(Drawing.Color.Black, "ARIAL", 8, 19, 11, FontStyle.Regular, 0, 0, basAlinhamento.enmAlinVertical.Centro, basAlinhamento.enmAlinHorizontal.Esquerda, 0, False, 0)
            fnMontaEstrutura.Textos.Last.sbAdicionaValor(p_objRelatorioFornecedoresPorVenda.Cabecalho.Elroro)
            fnMontaEstrutura.sbAdicionaTexto(Drawing.Color.Black, "ARIAL", 8, 19, 16, FontStyle.Regular, 0, 0, basAlinhamento.enmAlinVertical.Centro, basAlinhamento.enmAlinHorizontal.Esquerda, 0, False, 0)
            fnMontaEstrutura.Textos.Last.sbAdicionaValor(p_objRelatorioFornecedoresPorVenda.Cabecalho.Modulo)

            fnMontaEstrutura.sbAdicionaTexto(Drawing.Color.Black, "ARIAL", 8, 180, 11, FontStyle.Regular, 0, 0, basAlinhamento.enmAlinVertical.Centro, basAlinhamento.enmAlinHorizontal.Esquerda, 0, False, 0)
            fnMontaEstrutura.Textos.Last.sbAdicionaValor(p_objRelatorioFornecedoresPorVenda.Cabecalho.Hora)
            fnMontaEstrutura.sbAdicionaTexto(Drawing.Color.Black, "ARIAL", 8, 160, 6, FontStyle.Regular, 0, 0, basAlinhamento.enmAlinVertical.Centro, basAlinhamento.enmAlinHorizontal.Esquerda, 0, False, 0)
            fnMontaEstrutura.Textos.Last.sbAdicionaValor("Data:")

            fnMontaEstrutura.sbAdicionaTexto(Drawing.Color.Black, "ARIAL", 8, 177, 6, FontStyle.Regular, 0, 0, basAlinhamento.enmAlinVertical.Centro, basAlinhamento.enmAlinHorizontal.Esquerda, 0, False, 0)
            fnMontaEstrutura.Textos.Last.sbAdicionaValor(p_objRelatorioFornecedoresPorVenda.Cabecalho.Data)

            ' The month/year caption and its value are both centred on y=28, at x=90 and x=120.
            fnMontaEstrutura.sbAdicionaTexto(Drawing.Color.Black, "ARIAL", 10, 90, 28, FontStyle.Bold, 0, 0, basAlinhamento.enmAlinVertical.Centro, basAlinhamento.enmAlinHorizontal.Centro, 0, False, 0)
            fnMontaEstrutura.Textos.Last.sbAdicionaValor(p_objRelatorioFornecedoresPorVenda.Cabecalho.lblMesAno)

            fnMontaEstrutura.sbAdicionaTexto(Drawing.Color.Black, "ARIAL", 10, 120, 28, FontStyle.Bold, 0, 0, basAlinhamento.enmAlinVertical.Centro, basAlinhamento.enmAlinHorizontal.Centro, 0, False, 0)
            fnMontaEstrutura.Textos.Last.sbAdicionaValor(p_objRelatorioFornecedoresPorVenda.Cabecalho.MesAno)

            ' Caption x positions roughly line up with the data columns in fnMontaPagina, which
            ' start at x=7, 23, 121 and 170.
            fnMontaEstrutura.sbAdicionaTexto(Drawing.Color.Black, "ARIAL", 8, 3, 37, FontStyle.Regular, 0, 0, basAlinhamento.enmAlinVertical.Centro, basAlinhamento.enmAlinHorizontal.Esquerda, 0, False, 0)
            fnMontaEstrutura.Textos.Last.sbAdicionaValor("Código")

            fnMontaEstrutura.sbAdicionaTexto(Drawing.Color.Black, "ARIAL", 8, 23, 37, FontStyle.Regular, 0, 0, basAlinhamento.enmAlinVertical.Centro, basAlinhamento.enmAlinHorizontal.Esquerda, 0, False, 0)
            fnMontaEstrutura.Textos.Last.sbAdicionaValor("Nome  Fornecedor")

            fnMontaEstrutura.sbAdicionaTexto(Drawing.Color.Black, "ARIAL", 8, 125, 37, FontStyle.Regular, 0, 0, basAlinhamento.enmAlinVertical.Centro, basAlinhamento.enmAlinHorizontal.Esquerda, 0, False, 0)
            fnMontaEstrutura.Textos.Last.sbAdicionaValor("Valor")

            fnMontaEstrutura.sbAdicionaTexto(Drawing.Color.Black, "ARIAL", 8, 155, 37, FontStyle.Regular, 0, 0, basAlinhamento.enmAlinVertical.Centro, basAlinhamento.enmAlinHorizontal.Esquerda, 0, False, 0)
            fnMontaEstrutura.Textos.Last.sbAdicionaValor("% Vendas")


        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' intLinhaAtual counts rows on the current page, and intLinhaAtualTop tracks where the totals
    ''' block will go. Rows themselves are placed by the column definitions from fnMontaPagina.
    ''' intLinhaAtualTop starts at 55 and grows by 6 per row. For example, 10 rows on one page end
    ''' at 55 + 60 = 115.
    ''' </summary>
    Private Function fnMontaDados(ByVal p_objRelatorioFornecedoresPorVenda As basRelatorioFornecedoresPorVenda) As List(Of basDadoPagina)
        Try
            Dim lstDadoPagina As New List(Of basDadoPagina)
            Dim intNumPagina As Integer = 1
            Dim intLinhaAtual As Integer = 0

            Dim intLinhaAtualTop As Integer = 55


            ' The first page is created before the loop, so an empty Dados still produces one page
            ' that carries the totals.
            lstDadoPagina.Add(fnMontaPagina(p_objRelatorioFornecedoresPorVenda, intNumPagina))
            lstDadoPagina.Last.sbAdicionaValorAColuna("NUMEROPAGINA", intNumPagina)


            For i = 0 To p_objRelatorioFornecedoresPorVenda.Dados.Count - 1

                ' The check runs before a row is added, so a new page only opens when another row
                ' follows. Exactly 37 rows stay on one page, while 38 rows put the last row on
                ' page 2, where the totals position restarts at 48.
                If intLinhaAtual >= CONST_IntQtdLinhas Then
                    intNumPagina += 1
                    lstDadoPagina.Add(fnMontaPagina(p_objRelatorioFornecedoresPorVenda, intNumPagina))
                    lstDadoPagina.Last.sbAdicionaValorAColuna("NUMEROPAGINA", intNumPagina)
                    intLinhaAtualTop = 48
                    intLinhaAtual = 0
                End If

                'Grava tabela de valores
                lstDadoPagina.Last.sbAdicionaValorAColuna("CODFORNECEDOR", p_objRelatorioFornecedoresPorVenda.Dados(i).CodFornecedor)

                ' NomeFornecedor must not be Nothing, because .Length is read directly. A
                ' 48-character name is cut to its first 46 characters, while a 47-character name
                ' is kept whole.
                If p_objRelatorioFornecedoresPorVenda.Dados(i).NomeFornecedor.Length > 47 Then
                    lstDadoPagina.Last.sbAdicionaValorAColuna("NOMEFORNECEDOR", p_objRelatorioFornecedoresPorVenda.Dados(i).NomeFornecedor.Substring(0, 46))
                Else
                    lstDadoPagina.Last.sbAdicionaValorAColuna("NOMEFORNECEDOR", p_objRelatorioFornecedoresPorVenda.Dados(i).NomeFornecedor)
                End If

                lstDadoPagina.Last.sbAdicionaValorAColuna("QTDNOTAS", p_objRelatorioFornecedoresPorVenda.Dados(i).QtdNotas)
                lstDadoPagina.Last.sbAdicionaValorAColuna("VALTOTAL", p_objRelatorioFornecedoresPorVenda.Dados(i).ValTotal)

                intLinhaAtual += 1
                intLinhaAtualTop = intLinhaAtualTop + 6
            Next

            ' Totals go only on the last page. A rule is drawn at intLinhaAtualTop, the totals
            ' text is placed 3 units lower, and a closing rule is drawn 6 units lower, giving 115,
            ' 118 and 121 in the 10-row example.
            lstDadoPagina.Last.sbAdicionaLinha(Color.Black, 0.25, 0, intLinhaAtualTop, 201, intLinhaAtualTop)

            ' The totals columns are created on the last page only. The label is left-aligned at
            ' x=3, and the two amounts are right-aligned at x=137 and x=170.
            lstDadoPagina.Last.sbAdicionaColuna("TOTAIS", Color.Black, "ARIAL", 8, 3, intLinhaAtualTop + 3, FontStyle.Bold, 0, 0, basAlinhamento.enmAlinVertical.Centro, basAlinhamento.enmAlinHorizontal.Esquerda, 0)
            lstDadoPagina.Last.sbAdicionaValorAColuna("TOTAIS", "Totais:")

            lstDadoPagina.Last.sbAdicionaColuna("QTDVALTOTAL", Color.Black, "ARIAL", 8, 137, intLinhaAtualTop + 3, FontStyle.Bold, 0, 0, basAlinhamento.enmAlinVertical.Centro, basAlinhamento.enmAlinHorizontal.Direita, 0)
            ' The printed totals come from Cabecalho as given; they are not summed from Dados
            ' here.
            lstDadoPagina.Last.sbAdicionaValorAColuna("QTDVALTOTAL", p_objRelatorioFornecedoresPorVenda.Cabecalho.QtdValorTotal)

            lstDadoPagina.Last.sbAdicionaColuna("PERCTOTALCOMPRAS", Color.Black, "ARIAL", 8, 170, intLinhaAtualTop + 3, FontStyle.Bold, 0, 0, basAlinhamento.enmAlinVertical.Centro, basAlinhamento.enmAlinHorizontal.Direita, 0)
            lstDadoPagina.Last.sbAdicionaValorAColuna("PERCTOTALCOMPRAS", p_objRelatorioFornecedoresPorVenda.Cabecalho.QtdPorcenValor)

            lstDadoPagina.Last.sbAdicionaLinha(Color.Black, 0.25, 0, intLinhaAtualTop + 6, 201, intLinhaAtualTop + 6)

            fnMontaDados = lstDadoPagina

        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Creates an empty page with five columns. Data columns begin at y=45, and NUMEROPAGINA sits
    ''' at x=190, y=16, next to the "Pag.:" label. The caller fills in the page number value after
    ''' each call.
    ''' </summary>
    Private Function fnMontaPagina(ByVal p_objRelatorioFornecedoresPorVenda As basRelatorioFornecedoresPorVenda, ByVal p_intNumPagina As Integer) As basDadoPagina
        Try
            fnMontaPagina = New basDadoPagina

            fnMontaPagina.sbAdicionaColuna("NUMEROPAGINA", Color.Black, "ARIAL", 8, 190, 16, FontStyle.Regular, 0, 4, basAlinhamento.enmAlinVertical.Centro, basAlinhamento.enmAlinHorizontal.Esquerda, 0)

            fnMontaPagina.sbAdicionaColuna("CODFORNECEDOR", Color.Black, "ARIAL", 8, 7, 45, FontStyle.Regular, 0, 3, basAlinhamento.enmAlinVertical.Centro, basAlinhamento.enmAlinHorizontal.Esquerda, 0)
            fnMontaPagina.sbAdicionaColuna("NOMEFORNECEDOR", Color.Black, "ARIAL", 8, 23, 45, FontStyle.Regular, 0, 3, basAlinhamento.enmAlinVertical.Centro, basAlinhamento.enmAlinHorizontal.Esquerda, 0)
            fnMontaPagina.sbAdicionaColuna("QTDNOTAS", Color.Black, "ARIAL", 8, 121, 45, FontStyle.Regular, 0, 3, basAlinhamento.enmAlinVertical.Centro, basAlinhamento.enmAlinHorizontal.Esquerda, 0)
            ' VALTOTAL is right-aligned at x=170, the same anchor as the percentage total, so that
            ' total lines up under this column.
            fnMontaPagina.sbAdicionaColuna("VALTOTAL", Color.Black, "ARIAL", 8, 170, 45, FontStyle.Regular, 0, 3, basAlinhamento.enmAlinVertical.Centro, basAlinhamento.enmAlinHorizontal.Direita, 0)

        Catch ex As Exception
            Throw ex
        End Try
    End Function

End Class
