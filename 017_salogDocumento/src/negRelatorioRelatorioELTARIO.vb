' Turns a basRelatorioELTARIO, which holds header fields in Cabecalho and transaction records in
' Dados, into either a print job or a delimited text file. Printing and PDF both build the job
' through fnMontaImpressao. It joins a fixed page frame from fnMontaEstrutura with per-page column
' data from fnMontaDados, which opens pages through fnMontaPagina and pads rows with
' sbAdicionarLinhaEmBranco. In the printed form, records are grouped by consecutive equal
' txtTransacao values, and each group opens with a type heading and closes with a totals row. The
' text export skips grouping and totals and writes one header line plus each record's raw fields.
Imports sa_glo_FuncoesGlobais

''' <summary>
''' Builds the ELTARIO report as a print job (printer, preview or PDF) or as a flat delimited text
''' file. Every print path goes through fnMontaImpressao, so all three share one layout.
''' </summary>
Public Class negRelatorioRelatorioELTARIO

#Region "[ ATRIBUTOS ]"

    ''' <summary>
    ''' objImpressao keeps the last job built by sbImprimir or sbGerarPDF after the call ends, while
    ''' objNegImpressao is created at the start of each of those calls and set to Nothing once the
    ''' job has been handed over.
    ''' </summary>
    Private objImpressao As Impressao.basImpressao
    Private objNegImpressao As Impressao.NegImprimir

    ''' <summary>
    ''' Page capacity in logical rows, where blank, heading and totals rows count the same as data
    ''' rows; fnMontaDados compares its counter against this once per record.
    ''' </summary>
    Private Const CONST_IntQtdLinhas As Integer = 33
    ''' <summary>
    ''' Both borders are zero because every coordinate in fnMontaEstrutura and fnMontaPagina already
    ''' carries its own 5-unit margin, with the frame starting at 5,5.
    ''' </summary>
    Private Const CONST_BordaEsquerda As Single = 0
    Private Const CONST_BordaSuperior As Single = 0

#End Region

#Region "Métodos e Funções dos Relatórios"

    ''' <summary>
    ''' p_blnVisualizar only sets Preview on the job, so preview and direct printing get the same
    ''' layout; fnMontaImpressao always sets ExibeDialogo to True.
    ''' </summary>
    Friend Sub sbImprimir(ByVal p_objRelatorioELTARIO As basRelatorioELTARIO,
                          ByVal p_blnVisualizar As Boolean)
        Try
            objNegImpressao = New Impressao.NegImprimir
            objImpressao = fnMontaImpressao(p_objRelatorioELTARIO, p_blnVisualizar)

            objNegImpressao.sbImprimir(objImpressao)
            objNegImpressao = Nothing
        Catch exc As Exception
            Throw exc
        End Try
    End Sub

    ''' <summary>
    ''' Builds the job with Preview False and passes it to sbImprimirPdf with the target path, so
    ''' the PDF has the same pages, groups and totals as the printed report.
    ''' </summary>
    Friend Sub sbGerarPDF(ByVal p_objRelatorioELTARIO As basRelatorioELTARIO,
                          ByVal p_strCaminho As String)
        Try
            objNegImpressao = New Impressao.NegImprimir
            objImpressao = fnMontaImpressao(p_objRelatorioELTARIO, False)

            objNegImpressao.sbImprimirPdf(objImpressao, p_strCaminho)
            objNegImpressao = Nothing
        Catch exc As Exception
            Throw exc
        End Try
    End Sub

    ''' <summary>
    ''' Exports values exactly as stored, unlike the printed report: txtFabricante is not passed
    ''' through fnFormataCPFouCNPJ, records are not grouped, no totals are added and nothing is
    ''' divided by 1000 or 100.
    ''' </summary>
    Friend Sub sbGerarTXT(ByVal p_objRelatorioELTARIO As basRelatorioELTARIO,
                          ByVal p_strCaminho As String,
                          ByVal p_chrSeparador As Char)

        Dim arq As System.IO.StreamWriter = Nothing
        Dim strLinha As String
        Try
            ' Passing False for append overwrites any existing file, and Encoding.Unicode writes
            ' UTF-16 little-endian with a byte order mark, so whatever reads the file must expect
            ' that encoding.
            arq = New System.IO.StreamWriter(p_strCaminho, False, System.Text.Encoding.Unicode)

            ' The header names and their order match the eight fields written per record in the
            ' loop below, so a column added or moved must be changed in both places.
            strLinha = "txtFabricante" & p_chrSeparador & _
                       "txtCodBarra" & p_chrSeparador & _
                       "txtQuantidade" & p_chrSeparador & _
                       "txtValorLiquidoTotal" & p_chrSeparador & _
                       "txtDataTransacao" & p_chrSeparador & _
                       "txtDescricaoCliente" & p_chrSeparador & _
                       "txtSifrao" & p_chrSeparador & _
                       "txtCPFCNPJ"
            arq.WriteLine(strLinha)

            ' An empty Dados produces a file that holds only the header line.
            For I As Integer = 0 To p_objRelatorioELTARIO.Dados.Count - 1
                strLinha = p_objRelatorioELTARIO.Dados(I).txtFabricante & p_chrSeparador
                strLinha += p_objRelatorioELTARIO.Dados(I).txtCodBarra & p_chrSeparador
                strLinha += p_objRelatorioELTARIO.Dados(I).txtQuantidade & p_chrSeparador
                strLinha += p_objRelatorioELTARIO.Dados(I).txtValorLiquidoTotal & p_chrSeparador
                strLinha += p_objRelatorioELTARIO.Dados(I).txtDataTransacao & p_chrSeparador
                strLinha += p_objRelatorioELTARIO.Dados(I).txtDescricaoCliente & p_chrSeparador
                strLinha += p_objRelatorioELTARIO.Dados(I).txtSifrao & p_chrSeparador
                strLinha += p_objRelatorioELTARIO.Dados(I).txtCPFCNPJ
                arq.WriteLine(strLinha)
            Next

        Catch ex As Exception
            Throw ex
        Finally
            ' Runs whether or not a write failed, so the file handle is released even when the
            ' exception is rethrown; lines already written stay in the file.
            If arq IsNot Nothing Then arq.Close()
        End Try
    End Sub

    ''' <summary>
    ''' Sets the page to landscape with height 297 and width 210. The frame drawn later spans x 5 to
    ''' 292 and y 5 to 205, leaving a 5-unit margin inside a 297 by 210 landscape sheet.
    ''' </summary>
    Private Function fnMontaImpressao(ByVal p_objRelatorioELTARIO As basRelatorioELTARIO,
                                      ByVal p_blnVisualizar As Boolean) As Impressao.basImpressao

        Try
            Dim objRetorno As New Impressao.basImpressao

            objRetorno.Configuracao.Preview = p_blnVisualizar
            objRetorno.Configuracao.ExibeDialogo = True
            objRetorno.Configuracao.Orientacao = Impressao.basConfiguracao.enmOrientacao.Paisagem
            objRetorno.Configuracao.Tamanho.Altura = 297
            objRetorno.Configuracao.Tamanho.Largura = 210
            objRetorno.Configuracao.BordaEsquerda = CONST_BordaEsquerda
            objRetorno.Configuracao.BordaSuperior = CONST_BordaSuperior
            ' Estrutura holds what is drawn identically on every page, while Dados is a list with
            ' one basDadoPagina per page, each carrying its own page number and rows.
            objRetorno.Estrutura = fnMontaEstrutura(p_objRelatorioELTARIO)
            objRetorno.Dados = fnMontaDados(p_objRelatorioELTARIO)

            Return objRetorno
        Catch exc As Exception
            Throw exc
        End Try
    End Function

    Private Function fnMontaEstrutura(ByVal p_objRelatorioELTARIO As basRelatorioELTARIO) As Impressao.basEstrutura
        Try
            Dim objEstrutura As Impressao.basEstrutura

            objEstrutura = New Impressao.basEstrutura

            ' Outer frame: with 287 and 200 starting at 5,5, the right edge 5 + 287 = 292 and the
            ' bottom 5 + 200 = 205 match the ends of the rules drawn below.
            objEstrutura.sbAdicionaRetangulo(Color.Black, 0.5, 200, 287, 5, 5)

            ' The rules at y 40 and 46 bound the column-title band, whose titles sit between them
            ' at y 43; data rows begin below it at y 50 in fnMontaPagina.
            objEstrutura.sbAdicionaLinha(Color.Black, 0.5, 5, 40, 292, 40)
            objEstrutura.sbAdicionaLinha(Color.Black, 0.5, 5, 46, 292, 46)
            ' Six separators run from the title band down to the frame bottom at 205. Column
            ' positions in fnMontaPagina are set against them, for example right-aligned
            ' TXTCODBARRA ends at 74 just before the separator at 75, so moving a separator means
            ' moving its column and title too.
            objEstrutura.sbAdicionaLinha(Color.Black, 0.5, 40, 40, 40, 205)
            objEstrutura.sbAdicionaLinha(Color.Black, 0.5, 75, 40, 75, 205)
            objEstrutura.sbAdicionaLinha(Color.Black, 0.5, 101, 40, 101, 205)
            objEstrutura.sbAdicionaLinha(Color.Black, 0.5, 140, 40, 140, 205)
            objEstrutura.sbAdicionaLinha(Color.Black, 0.5, 163, 40, 163, 205)
            objEstrutura.sbAdicionaLinha(Color.Black, 0.5, 203, 40, 203, 205)

            ' Each sbAdicionaTexto is immediately followed by Textos.Last.sbAdicionaValor, which
            ' fills the text just created; the pair must stay adjacent because Last always refers
            ' to the newest entry.
            objEstrutura.sbAdicionaTexto(Color.Black, "ARIAL", 9, 9, 20, FontStyle.Bold)
            objEstrutura.Textos.Last.sbAdicionaValor("EMPRESA:")
            ' 297 / 2 = 148.5 is the horizontal middle of the 297-wide landscape page, and
            ' centered alignment places the title around that point.
            objEstrutura.sbAdicionaTexto(Color.Black, "ARIAL", 14, 297 / 2, 10, FontStyle.Bold, , , , Impressao.basAlinhamento.enmAlinHorizontal.Centro)
            objEstrutura.Textos.Last.sbAdicionaValor("RELATÓRIO ELTARIO")
            ' Labels on the right at x 220 pair with values at x 255 on the same y of 20, 25 and
            ' 30, and labels on the left at x 9 pair with values at x 30.
            objEstrutura.sbAdicionaTexto(Color.Black, "ARIAL", 9, 220, 20, FontStyle.Bold)
            objEstrutura.Textos.Last.sbAdicionaValor("DATA DE EMISSÃO:")
            objEstrutura.sbAdicionaTexto(Color.Black, "ARIAL", 9, 220, 25, FontStyle.Bold)
            objEstrutura.Textos.Last.sbAdicionaValor("HORA:")
            objEstrutura.sbAdicionaTexto(Color.Black, "ARIAL", 9, 220, 30, FontStyle.Bold)
            objEstrutura.Textos.Last.sbAdicionaValor("PÁGINA:")
            objEstrutura.sbAdicionaTexto(Color.Black, "ARIAL", 9, 9, 25, FontStyle.Bold)
            objEstrutura.Textos.Last.sbAdicionaValor("PERÍODO:")
            objEstrutura.sbAdicionaTexto(Color.Black, "ARIAL", 9, 9, 30, FontStyle.Bold)
            objEstrutura.Textos.Last.sbAdicionaValor("LOJA:")
            objEstrutura.sbAdicionaTexto(Color.Black, "ARIAL", 9, 10, 43, FontStyle.Bold)
            objEstrutura.Textos.Last.sbAdicionaValor("COD. FABRICANTE")
            objEstrutura.sbAdicionaTexto(Color.Black, "ARIAL", 9, 45, 43, FontStyle.Bold)
            objEstrutura.Textos.Last.sbAdicionaValor("COD. BARRA")
            objEstrutura.sbAdicionaTexto(Color.Black, "ARIAL", 9, 77, 43, FontStyle.Bold)
            objEstrutura.Textos.Last.sbAdicionaValor("QUANTIDADE")
            objEstrutura.sbAdicionaTexto(Color.Black, "ARIAL", 9, 102, 43, FontStyle.Bold)
            objEstrutura.Textos.Last.sbAdicionaValor("VALOR LÍQUIDO TOTAL")
            objEstrutura.sbAdicionaTexto(Color.Black, "ARIAL", 9, 145, 43, FontStyle.Bold)
            objEstrutura.Textos.Last.sbAdicionaValor("DATA")

            objEstrutura.sbAdicionaTexto(Color.Black, "ARIAL", 9, 238, 43, FontStyle.Bold)
            objEstrutura.Textos.Last.sbAdicionaValor("CLIENTE")

            ' Header values come from Cabecalho. The page number is left out here because it
            ' changes per page; fnMontaPagina places it at 255,30 beside the label at 220,30.
            objEstrutura.sbAdicionaTexto(Color.Black, "ARIAL", 9, 30, 20)
            objEstrutura.Textos.Last.sbAdicionaValor(p_objRelatorioELTARIO.Cabecalho.txtEmpresa)
            objEstrutura.sbAdicionaTexto(Color.Black, "ARIAL", 9, 30, 25)
            objEstrutura.Textos.Last.sbAdicionaValor(p_objRelatorioELTARIO.Cabecalho.txtPeriodo)
            objEstrutura.sbAdicionaTexto(Color.Black, "ARIAL", 9, 30, 30)
            objEstrutura.Textos.Last.sbAdicionaValor(p_objRelatorioELTARIO.Cabecalho.txtLoja)
            objEstrutura.sbAdicionaTexto(Color.Black, "ARIAL", 9, 255, 20)
            objEstrutura.Textos.Last.sbAdicionaValor(p_objRelatorioELTARIO.Cabecalho.txtDataEmissao)
            objEstrutura.sbAdicionaTexto(Color.Black, "ARIAL", 9, 255, 25)
            objEstrutura.Textos.Last.sbAdicionaValor(p_objRelatorioELTARIO.Cabecalho.txtHora)

            objEstrutura.sbAdicionaTexto(Color.Black, "ARIAL", 9, 174, 43, FontStyle.Bold)
            objEstrutura.Textos.Last.sbAdicionaValor("CPF / CNPJ")

            Return objEstrutura
        Catch exc As Exception
            Throw exc
        End Try
    End Function

    ''' <summary>
    ''' Lays out every row of the printed report and splits it into pages. Each logical row appends
    ''' one value to each of the eight columns, keeping the columns equal in length, while
    ''' intNumLinhas counts rows on the current page and the two doubles hold the running totals of
    ''' the current transaction group.
    ''' </summary>
    Private Function fnMontaDados(ByVal p_objRelatorioELTARIO As basRelatorioELTARIO) As List(Of Impressao.basDadoPagina)
        Try
            Dim lstDadoPagina As List(Of Impressao.basDadoPagina)
            Dim objLinha As New Impressao.basLinha
            Dim objLinha2 As New Impressao.basLinha
            Dim intNumLinhas As Integer
            Dim intNumPagina As Integer
            Dim dblQtdeTotal As Double
            Dim dblValorLiquidoTotal As Double

            objLinha.PontoA = New Impressao.basPosicao
            objLinha.PontoA.X = 5
            objLinha.PontoA.Y = -2.3
            objLinha.PontoB = New Impressao.basPosicao
            objLinha.PontoB.X = 292
            objLinha.PontoB.Y = -2.3
            objLinha.Traco = New Impressao.basTraco
            objLinha.Traco.Cor = Color.Black
            objLinha.Traco.Espessura = 0.5

            ' objLinha2 is passed with the TXTCODBARRA cell of each totals row and spans x 5 to
            ' 292, the full width of the frame.
            objLinha2.PontoA = New Impressao.basPosicao
            objLinha2.PontoA.X = 5
            objLinha2.PontoA.Y = 2
            objLinha2.PontoB = New Impressao.basPosicao
            objLinha2.PontoB.X = 292
            objLinha2.PontoB.Y = 2
            objLinha2.Traco = New Impressao.basTraco
            objLinha2.Traco.Cor = Color.Black
            objLinha2.Traco.Espessura = 0.5

            lstDadoPagina = New List(Of Impressao.basDadoPagina)
            intNumPagina = 1
            intNumLinhas = 0

            ' Page 1 is created before the loop, so Last always has a target and an empty Dados
            ' still returns one page with its number and columns but no rows.
            lstDadoPagina.Add(fnMontaPagina(p_objRelatorioELTARIO, intNumPagina))

            For I As Integer = 0 To p_objRelatorioELTARIO.Dados.Count - 1

                ' The check runs only at the start of a record. In a single group, the first
                ' record uses 3 rows (heading, blank, data) and records 1 to 30 raise the count to
                ' 33, so record 31 opens page 2 with the counter at 0. A group footer and the next
                ' heading, added later in the same pass, stay on the current page, so a page can
                ' end a few rows past 33.
                If intNumLinhas >= CONST_IntQtdLinhas Then
                    intNumPagina += 1
                    lstDadoPagina.Add(fnMontaPagina(p_objRelatorioELTARIO, intNumPagina))
                    intNumLinhas = 0
                End If

                ' Opens the first group; the type goes into the TXTCODBARRA column in upper case,
                ' and the rest of the row is left empty.
                If I = 0 Then
                    lstDadoPagina.Last.sbAdicionaValorAColuna("TXTFABRICANTE", "TP. TRANSAÇÃO:", Color.Black, FontStyle.Bold)
                    lstDadoPagina.Last.sbAdicionaValorAColuna("TXTCODBARRA", p_objRelatorioELTARIO.Dados(I).txtTransacao.ToUpper)
                    lstDadoPagina.Last.sbAdicionaValorAColuna("TXTQUANTIDADE", "")
                    lstDadoPagina.Last.sbAdicionaValorAColuna("TXTVALORLIQUIDOTOTAL", "")
                    lstDadoPagina.Last.sbAdicionaValorAColuna("TXTDATATRANSACAO", "")
                    lstDadoPagina.Last.sbAdicionaValorAColuna("TXTDESCRICAOCLIENTE", "")
                    lstDadoPagina.Last.sbAdicionaValorAColuna("TXTSIFRAO", "")
                    lstDadoPagina.Last.sbAdicionaValorAColuna("TXTCPFCNPJ", "")
                    intNumLinhas += 1
                    sbAdicionarLinhaEmBranco(lstDadoPagina)
                    intNumLinhas += 1
                End If

                ' Only the fabricante code is passed through fnFormataCPFouCNPJ; the TXTCPFCNPJ
                ' column further on is printed as stored.
                lstDadoPagina.Last.sbAdicionaValorAColuna("TXTFABRICANTE", fnFormataCPFouCNPJ(p_objRelatorioELTARIO.Dados(I).txtFabricante))
                lstDadoPagina.Last.sbAdicionaValorAColuna("TXTCODBARRA", p_objRelatorioELTARIO.Dados(I).txtCodBarra)
                lstDadoPagina.Last.sbAdicionaValorAColuna("TXTQUANTIDADE", p_objRelatorioELTARIO.Dados(I).txtQuantidade)

                ' Group totals add up the same values printed in the detail rows, and they are
                ' reset after each totals row is written.
                dblQtdeTotal += p_objRelatorioELTARIO.Dados(I).txtQuantidade

                lstDadoPagina.Last.sbAdicionaValorAColuna("TXTVALORLIQUIDOTOTAL", p_objRelatorioELTARIO.Dados(I).txtValorLiquidoTotal)

                dblValorLiquidoTotal += p_objRelatorioELTARIO.Dados(I).txtValorLiquidoTotal

                lstDadoPagina.Last.sbAdicionaValorAColuna("TXTDATATRANSACAO", p_objRelatorioELTARIO.Dados(I).txtDataTransacao)
                lstDadoPagina.Last.sbAdicionaValorAColuna("TXTDESCRICAOCLIENTE", p_objRelatorioELTARIO.Dados(I).txtDescricaoCliente)
                lstDadoPagina.Last.sbAdicionaValorAColuna("TXTSIFRAO", p_objRelatorioELTARIO.Dados(I).txtSifrao)
                lstDadoPagina.Last.sbAdicionaValorAColuna("TXTCPFCNPJ", p_objRelatorioELTARIO.Dados(I).txtCPFCNPJ)

                intNumLinhas += 1

                ' The guard keeps I + 1 inside Dados. Only consecutive records with equal
                ' txtTransacao form a group, so Dados must be ordered by transaction type, or else
                ' the same type shows up as several groups, each with its own totals.
                If I < p_objRelatorioELTARIO.Dados.Count - 1 Then
                    If p_objRelatorioELTARIO.Dados(I).txtTransacao <> p_objRelatorioELTARIO.Dados(I + 1).txtTransacao Then
                        sbAdicionarLinhaEmBranco(lstDadoPagina)
                        intNumLinhas += 1
                        ' Group footer with a blank row, then totals. When Formatacao is True, the
                        ' sums print as they are; otherwise quantity is divided by 1000 and value
                        ' by 100. For example, quantities 1500 and 500 sum to 2000 and reach
                        ' fnFormataValorMonetario as 2, and values 1999 and 1 sum to 2000 and
                        ' reach it as 20. Detail rows are never scaled. IIf evaluates both
                        ' branches, so both formatting calls run each time.
                        lstDadoPagina.Last.sbAdicionaValorAColuna("TXTFABRICANTE", "TOTALIZADORES", Color.Black, FontStyle.Bold)
                        lstDadoPagina.Last.sbAdicionaValorAColuna("TXTCODBARRA", "", objLinha2)
                        lstDadoPagina.Last.sbAdicionaValorAColuna("TXTQUANTIDADE", IIf(p_objRelatorioELTARIO.Cabecalho.Formatacao,
                                                                                       fnFormataValorMonetario(dblQtdeTotal),
                                                                                       fnFormataValorMonetario(dblQtdeTotal / 1000)))
                        lstDadoPagina.Last.sbAdicionaValorAColuna("TXTVALORLIQUIDOTOTAL", IIf(p_objRelatorioELTARIO.Cabecalho.Formatacao,
                                                                                              fnFormataValorMonetario(dblValorLiquidoTotal),
                                                                                              fnFormataValorMonetario(dblValorLiquidoTotal / 100)))
                        lstDadoPagina.Last.sbAdicionaValorAColuna("TXTDATATRANSACAO", "")
                        lstDadoPagina.Last.sbAdicionaValorAColuna("TXTDESCRICAOCLIENTE", "")
                        ' TXTSIFRAO sits at x 103 near the left of the value column, so "R$"
                        ' appears left of the total, which is right-aligned at 138.
                        lstDadoPagina.Last.sbAdicionaValorAColuna("TXTSIFRAO", "R$")
                        lstDadoPagina.Last.sbAdicionaValorAColuna("TXTCPFCNPJ", "")
                        intNumLinhas += 1
                        ' The reset comes after the totals row is written and before the next
                        ' group's rows, so each group's totals start from zero.
                        dblQtdeTotal = 0
                        dblValorLiquidoTotal = 0
                        ' The next group's heading is written here from Dados(I + 1), so the next
                        ' pass does not add its own heading; the I = 0 branch covers only the very
                        ' first group.
                        lstDadoPagina.Last.sbAdicionaValorAColuna("TXTFABRICANTE", "TP. TRANSAÇÃO:", Color.Black, FontStyle.Bold)
                        lstDadoPagina.Last.sbAdicionaValorAColuna("TXTCODBARRA", p_objRelatorioELTARIO.Dados(I + 1).txtTransacao.ToUpper)
                        lstDadoPagina.Last.sbAdicionaValorAColuna("TXTQUANTIDADE", "")
                        lstDadoPagina.Last.sbAdicionaValorAColuna("TXTVALORLIQUIDOTOTAL", "")
                        lstDadoPagina.Last.sbAdicionaValorAColuna("TXTDATATRANSACAO", "")
                        lstDadoPagina.Last.sbAdicionaValorAColuna("TXTDESCRICAOCLIENTE", "")
                        lstDadoPagina.Last.sbAdicionaValorAColuna("TXTSIFRAO", "")
                        lstDadoPagina.Last.sbAdicionaValorAColuna("TXTCPFCNPJ", "")
                        intNumLinhas += 1
                        sbAdicionarLinhaEmBranco(lstDadoPagina)
                        intNumLinhas += 1
                    End If
                End If

                ' Closes the last group with the same blank and totals rows, with no heading after
                ' them. With a single record, both this branch and the I = 0 branch run in one
                ' pass, giving 5 rows: heading, blank, data, blank, totals.
                If I = p_objRelatorioELTARIO.Dados.Count - 1 Then
                    sbAdicionarLinhaEmBranco(lstDadoPagina)
                    intNumLinhas += 1
                    lstDadoPagina.Last.sbAdicionaValorAColuna("TXTFABRICANTE", "TOTALIZADORES", Color.Black, FontStyle.Bold)
                    lstDadoPagina.Last.sbAdicionaValorAColuna("TXTCODBARRA", "", objLinha2)
                    lstDadoPagina.Last.sbAdicionaValorAColuna("TXTQUANTIDADE", IIf(p_objRelatorioELTARIO.Cabecalho.Formatacao,
                                                                                   fnFormataValorMonetario(dblQtdeTotal),
                                                                                   fnFormataValorMonetario(dblQtdeTotal / 1000)))
                    lstDadoPagina.Last.sbAdicionaValorAColuna("TXTVALORLIQUIDOTOTAL", IIf(p_objRelatorioELTARIO.Cabecalho.Formatacao,
                                                                                          fnFormataValorMonetario(dblValorLiquidoTotal),
                                                                                          fnFormataValorMonetario(dblValorLiquidoTotal / 100)))
                    lstDadoPagina.Last.sbAdicionaValorAColuna("TXTDATATRANSACAO", "")
                    lstDadoPagina.Last.sbAdicionaValorAColuna("TXTDESCRICAOCLIENTE", "")
                    lstDadoPagina.Last.sbAdicionaValorAColuna("TXTSIFRAO", "R$")
                    lstDadoPagina.Last.sbAdicionaValorAColuna("TXTCPFCNPJ", "")
                    intNumLinhas += 1
                End If

            Next

            Return lstDadoPagina
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Appends an empty value to all eight columns of the last page, giving a spacer row that keeps
    ''' the columns aligned. Any exception is caught and dropped, so a failure here adds no spacer
    ''' and raises no error.
    ''' </summary>
    Private Sub sbAdicionarLinhaEmBranco(ByRef p_objDadoPag As List(Of Impressao.basDadoPagina))
        Try
            p_objDadoPag.Last.sbAdicionaValorAColuna("TXTFABRICANTE", "")
            p_objDadoPag.Last.sbAdicionaValorAColuna("TXTCODBARRA", "")
            p_objDadoPag.Last.sbAdicionaValorAColuna("TXTQUANTIDADE", "")
            p_objDadoPag.Last.sbAdicionaValorAColuna("TXTVALORLIQUIDOTOTAL", "")
            p_objDadoPag.Last.sbAdicionaValorAColuna("TXTDATATRANSACAO", "")
            p_objDadoPag.Last.sbAdicionaValorAColuna("TXTDESCRICAOCLIENTE", "")
            p_objDadoPag.Last.sbAdicionaValorAColuna("TXTSIFRAO", "")
            p_objDadoPag.Last.sbAdicionaValorAColuna("TXTCPFCNPJ", "")
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Creates a page with its number and the same eight column definitions. It is called for page
    ''' 1 and at each break, so every page repeats one column layout, and the names registered here
    ''' are the exact keys that fnMontaDados and sbAdicionarLinhaEmBranco write to.
    ''' </summary>
    Private Function fnMontaPagina(ByVal p_objRelatorioELTARIO As basRelatorioELTARIO,
                                   ByVal p_intNumPagina As Integer) As Impressao.basDadoPagina
        Try
            Dim objDadoPagina As New Impressao.basDadoPagina

            ' The page number is placed at 255,30, next to the label at 220,30 set in
            ' fnMontaEstrutura.
            objDadoPagina.sbAdicionaTexto(Color.Black, "ARIAL", 9, 255, 30, p_intNumPagina)

            ' Rows start at y 50, below the title band rule at 46. The right-aligned columns
            ' TXTCODBARRA, TXTQUANTIDADE and TXTVALORLIQUIDOTOTAL end at 74, 100 and 138, just
            ' left of the separators at 75, 101 and 140.
            objDadoPagina.sbAdicionaColuna("TXTFABRICANTE", Color.Black, "ARIAL", 9, 8, 50, FontStyle.Regular, 0, 1, enm_AlinVertical:=Impressao.basAlinhamento.enmAlinVertical.Centro)
            objDadoPagina.sbAdicionaColuna("TXTCODBARRA", Color.Black, "ARIAL", 9, 74, 50, FontStyle.Regular, 0, 1, enm_AlinVertical:=Impressao.basAlinhamento.enmAlinVertical.Centro, enm_AlinHorizontal:=Impressao.basAlinhamento.enmAlinHorizontal.Direita)
            objDadoPagina.sbAdicionaColuna("TXTQUANTIDADE", Color.Black, "ARIAL", 9, 100, 50, FontStyle.Regular, 0, 1, enm_AlinVertical:=Impressao.basAlinhamento.enmAlinVertical.Centro, enm_AlinHorizontal:=Impressao.basAlinhamento.enmAlinHorizontal.Direita)
            objDadoPagina.sbAdicionaColuna("TXTVALORLIQUIDOTOTAL", Color.Black, "ARIAL", 9, 138, 50, FontStyle.Regular, 0, 1, enm_AlinVertical:=Impressao.basAlinhamento.enmAlinVertical.Centro, enm_AlinHorizontal:=Impressao.basAlinhamento.enmAlinHorizontal.Direita)
            ' TXTDATATRANSACAO starts at 142, just after the separator at 140, beneath the "DATA"
            ' title at 145.
            objDadoPagina.sbAdicionaColuna("TXTDATATRANSACAO", Color.Black, "ARIAL", 9, 142, 50, FontStyle.Regular, 0, 1, enm_AlinVertical:=Impressao.basAlinhamento.enmAlinVertical.Centro)
            objDadoPagina.sbAdicionaColuna("TXTDESCRICAOCLIENTE", Color.Black, "ARIAL", 9, 205, 50, FontStyle.Regular, 0, 1, enm_AlinVertical:=Impressao.basAlinhamento.enmAlinVertical.Centro)
            ' TXTSIFRAO is registered after the date and client columns, but its x of 103 puts it
            ' inside the value column between 101 and 140, left of the right-aligned amount.
            objDadoPagina.sbAdicionaColuna("TXTSIFRAO", Color.Black, "ARIAL", 9, 103, 50, FontStyle.Regular, 0, 1, enm_AlinVertical:=Impressao.basAlinhamento.enmAlinVertical.Centro)
            ' TXTCPFCNPJ at 168 and TXTDESCRICAOCLIENTE at 205 begin just after the separators at
            ' 163 and 203, under the titles at 174 and 238.
            objDadoPagina.sbAdicionaColuna("TXTCPFCNPJ", Color.Black, "ARIAL", 9, 168, 50, FontStyle.Regular, 0, 1, enm_AlinVertical:=Impressao.basAlinhamento.enmAlinVertical.Centro)

            Return objDadoPagina

        Catch exc As Exception
            Throw exc
        End Try
    End Function

#End Region

End Class
