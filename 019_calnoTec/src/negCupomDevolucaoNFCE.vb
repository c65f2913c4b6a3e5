' Lays out a return receipt for a basCupomDevolucaoNFCE on a page 76 units wide, then sends it to
' the printer or a PDF file, or writes its items to a delimited text file. sbImprimir and
' sbGerarPDF both call fnMontaImpressao. That method sets the page settings, takes the fixed
' layout from fnMontaEstrutura and takes the item rows from fnMontaDados. fnMontaEstrutura adds
' lines, labels and header values, and a footer that moves down with the item count. fnMontaDados
' starts a new page object from fnMontaPagina every CONST_IntQtdLinhas items. The two fields are
' reassigned on each print or PDF call. sbGerarTXT skips the layout entirely.
Imports System
Imports System.Drawing.Printing

Public Class negCupomDevolucaoNFCE

#Region "Atributos"

    ''' <summary>
    ''' Holds the last job built by fnMontaImpressao; it is overwritten on each print or PDF call
    ''' and is still set after the call returns.
    ''' </summary>
    Private objImpressao As Impressao.basImpressao
    ''' <summary>
    ''' Print helper created fresh at the start of each print or PDF call and set to Nothing once
    ''' the job is handed over.
    ''' </summary>
    Private objNegImpressao As Impressao.NegImprimir

    'Variáveis para controle da quantidade de linhas dos itens de cada página
    Const CONST_IntQtdLinhas As Integer = 25 'Quantidade de linhas do cupom fiscal

    'Variáveis para controle dos limites da página a ser impressa
    Const CONST_BordaEsquerda As Single = 0
    Const CONST_BordaSuperior As Single = 0

#End Region

#Region "Sub's e Functions da Classe"

    'Método que irá configurar as informações da impressão e chamar a impressora
    ''' <summary>Método que irá configurara as informações da impressão e chamar a impressora do micro</summary>
    ''' <param name="p_objCupomDevolucaoNFCE"></param>
    ''' <param name="p_blnVisualizar"></param>
    Friend Sub sbImprimir(p_objCupomDevolucaoNFCE As basCupomDevolucaoNFCE, p_blnVisualizar As Boolean)
        ' The order is fixed: the helper must exist before the job is handed to it, and the job is
        ' built before printing. An exception in either step is rethrown to the caller.
        Try
            'Criando a instância da classe de impressão
            objNegImpressao = New Impressao.NegImprimir

            'Montando a impressão
            objImpressao = fnMontaImpressao(p_objCupomDevolucaoNFCE, p_blnVisualizar)

            'Imprimindo o relatório
            objNegImpressao.sbImprimir(objImpressao)

            'Finalizando a instância da classe de impressão
            objNegImpressao = Nothing

        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>Método que irá configurara as informações da impressão e gerar um PDF do Documento</summary>
    ''' <param name="p_objCupomDevolucaoNFCE"></param>
    ''' <param name="p_strCaminho"></param>
    Friend Sub sbGerarPDF(p_objCupomDevolucaoNFCE As basCupomDevolucaoNFCE, p_strCaminho As String)
        Try
            'Criando a instância da classe de impressão
            objNegImpressao = New Impressao.NegImprimir

            'Montando a impressão
            objImpressao = fnMontaImpressao(p_objCupomDevolucaoNFCE, False)

            'Imprimindo o relatório
            objNegImpressao.sbImprimirPdf(objImpressao, p_strCaminho)

            'Finalizando a instância da classe de impressão
            objNegImpressao = Nothing

        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>Gerar arquivo texto com os itens do documento</summary>
    ''' <param name="p_objCupomDevolucaoNFCE"></param>
    ''' <param name="p_strCaminho"></param>
    ''' <param name="p_chrSeparador"></param>
    Friend Sub sbGerarTXT(p_objCupomDevolucaoNFCE As basCupomDevolucaoNFCE, p_strCaminho As String, p_chrSeparador As Char)
        Try
            ' Append is False, so an existing file at p_strCaminho is replaced. The text is
            ' written as UTF-16 (Encoding.Unicode).
            Dim sw As New IO.StreamWriter(p_strCaminho, False, System.Text.Encoding.Unicode)
            ' Header row with one field name per column, in the same order as the values written
            ' for each item below.
            Dim strLinhaArquivo As String = "NumItem" & p_chrSeparador & "CodItem" & p_chrSeparador & "DescricaoItem" & p_chrSeparador & "QuantidadeItem" & p_chrSeparador & "ValorUnitItem" & p_chrSeparador & "ValorTotalItem" & p_chrSeparador & "UnidadeItem"
            Dim intI As Integer

            ' The header is written even when Dados is empty, so an empty document still yields a
            ' one-line file.
            sw.WriteLine(strLinhaArquivo)

            ' One line per item in list order. With ';' as separator, each line follows the
            ' pattern
            ' NumItem;CodItem;DescricaoItem;QuantidadeItem;ValorUnitItem;ValorTotalItem;UnidadeItem.
            For intI = 0 To p_objCupomDevolucaoNFCE.Dados.Count - 1
                strLinhaArquivo = p_objCupomDevolucaoNFCE.Dados(intI).NumItem & p_chrSeparador
                strLinhaArquivo = strLinhaArquivo & p_objCupomDevolucaoNFCE.Dados(intI).CodItem & p_chrSeparador
                strLinhaArquivo = strLinhaArquivo & p_objCupomDevolucaoNFCE.Dados(intI).DescricaoItem & p_chrSeparador
                strLinhaArquivo = strLinhaArquivo & p_objCupomDevolucaoNFCE.Dados(intI).QuantidadeItem & p_chrSeparador
                ' The unit and total values are written as they come from the item, without the
                ' monetary formatting that fnMontaDados applies to the printed copy.
                strLinhaArquivo = strLinhaArquivo & p_objCupomDevolucaoNFCE.Dados(intI).ValorUnitItem & p_chrSeparador
                strLinhaArquivo = strLinhaArquivo & p_objCupomDevolucaoNFCE.Dados(intI).ValorTotalItem & p_chrSeparador
                ' The last field has no trailing separator, which matches the header row.
                strLinhaArquivo = strLinhaArquivo & p_objCupomDevolucaoNFCE.Dados(intI).UnidadeItem
                sw.WriteLine(strLinhaArquivo)
            Next

            ' Closing the writer flushes the buffered lines to disk; until then the file may be
            ' incomplete.
            sw.Close()

        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    'Função que irá montar as informações da impressão
    ''' <summary>Função que irá montar as informações da impressão</summary>
    ''' <param name="p_objCupomDevolucaoNFCE"></param>
    ''' <param name="p_blnVisualizar"></param>
    Private Function fnMontaImpressao(p_objCupomDevolucaoNFCE As basCupomDevolucaoNFCE, p_blnVisualizar As Boolean) As Impressao.basImpressao
        Try
            Dim objRetorno As New Impressao.basImpressao()
            ' Page settings: Preview follows the caller, the print dialog is always shown, and the
            ' size is 76 wide by 300 high. Every horizontal line drawn in fnMontaEstrutura runs
            ' from x 0 to x 76, the full page width.
            With objRetorno.Configuracao
                .Preview = p_blnVisualizar
                .ExibeDialogo = True
                .Orientacao = Impressao.basConfiguracao.enmOrientacao.Retrato
                .Tamanho.Altura = 300
                .Tamanho.Largura = 76
                .BordaEsquerda = CONST_BordaEsquerda
                .BordaSuperior = CONST_BordaSuperior
            End With
            ' The fixed layout and the item rows are both built from the same input object.
            ' fnMontaEstrutura needs the item count to place the footer, and fnMontaDados needs
            ' the items themselves.
            objRetorno.Estrutura = fnMontaEstrutura(p_objCupomDevolucaoNFCE)
            objRetorno.Dados = fnMontaDados(p_objCupomDevolucaoNFCE)
            Return objRetorno
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    'Função que irá montar a estrutura da impressão
    ''' <summary>Função que irá montar a estrutura da impressão</summary>
    ''' <param name="p_objCupomDevolucaoNFCE"></param>
    Private Function fnMontaEstrutura(p_objCupomDevolucaoNFCE As basCupomDevolucaoNFCE) As Impressao.basEstrutura
        Try
            ' intQtdList and intIncremento are used only for the footer position at the end of
            ' this function.
            Dim objEstrutura As New Impressao.basEstrutura
            Dim intQtdList As Integer = 0
            Dim intIncremento As Integer = 0

            'Montando imagem de fundo (Logo da Empresa)
            objEstrutura.ImagemFundo = New Impressao.basImagem
            objEstrutura.ImagemFundo.Caminho = "c:\Elroro\Fotos\logo.png"
            ' The image is placed at x 12, y 6 and is 50 wide by 10 high. It therefore covers x 12
            ' to 62 and ends at y 16, where the company name line starts.
            objEstrutura.ImagemFundo.Posicao.X = 12
            objEstrutura.ImagemFundo.Posicao.Y = 6
            objEstrutura.ImagemFundo.Tamanho.Altura = 10
            objEstrutura.ImagemFundo.Tamanho.Largura = 50
            objEstrutura.ImagemFundo.Opacidade = 100
            objEstrutura.ImagemFundo.TonsDeCinza = False

            'Montando linhas
            objEstrutura.sbAdicionaCirculo(Color.Black, 0, 0, 0, 0, 5)

            ' The horizontal rules sit at y 30, 40, 81 and 91. They are not added in top-to-bottom
            ' order, so their position comes only from the y arguments.
            objEstrutura.sbAdicionaLinha(Color.Black, 0, 0, 30, 76, 30) 'linha horizontal superior

            objEstrutura.sbAdicionaLinha(Color.Black, 0, 0, 81, 76, 81) 'linha horizontal Dados Itens
            objEstrutura.sbAdicionaLinha(Color.Silver, 0, 0, 91, 76, 91) 'linha horizontal Cabecalho Itens

            objEstrutura.sbAdicionaLinha(Color.Black, 0, 0, 40, 76, 40) 'linha horizontal produtos

            'Montando label do nome da empresa
            objEstrutura.sbAdicionaTexto(Color.Black, "LUCIDA SANS UNICODE", 8, 1, 16, FontStyle.Regular, 0, 0, 0, 1, 0, False, 0)

            ' Textos.Last is the text just added by sbAdicionaTexto. Each sbAdicionaTexto must
            ' therefore be followed at once by its sbAdicionaValor, or the value would land on the
            ' wrong label.
            objEstrutura.Textos.Last.sbAdicionaValor(p_objCupomDevolucaoNFCE.Cabecalho.EmpRazaoSocial)

            ' The CNPJ value is added before its "CNPJ:" label. Both are on row y 20, with the
            ' value at x 10 and the label at x 1, so adding them in the other order gives the same
            ' placement.
            objEstrutura.sbAdicionaTexto(Color.Black, "LUCIDA SANS UNICODE", 8, 10, 20, FontStyle.Regular, 0, 0, 0, 1, 0, False, 0)
            objEstrutura.Textos.Last.sbAdicionaValor(p_objCupomDevolucaoNFCE.Cabecalho.EmpCNPJ)

            objEstrutura.sbAdicionaTexto(Color.Black, "LUCIDA SANS UNICODE", 8, 1, 20, FontStyle.Regular, 0, 0, 0, 1, 0, False, 0)
            objEstrutura.Textos.Last.sbAdicionaValor("CNPJ:")

            'Montando label Inscrição Estadual
            objEstrutura.sbAdicionaTexto(Color.Black, "LUCIDA SANS UNICODE", 8, 43, 20, FontStyle.Regular, 0, 0, 0, 1, 0, False, 0)
            objEstrutura.Textos.Last.sbAdicionaValor("IE:")

            objEstrutura.sbAdicionaTexto(Color.Black, "LUCIDA SANS UNICODE", 8, 48, 20, FontStyle.Regular, 0, 0, 0, 1, 0, False, 0)
            objEstrutura.Textos.Last.sbAdicionaValor(p_objCupomDevolucaoNFCE.Cabecalho.EmpInscEst)

            objEstrutura.sbAdicionaTexto(Color.Black, "LUCIDA SANS UNICODE", 8, 1, 24, FontStyle.Regular, 0, 0, 0, 1, 70, False, 0)

            objEstrutura.Textos.Last.sbAdicionaValor(p_objCupomDevolucaoNFCE.Cabecalho.EmpEndereco1)

            objEstrutura.sbAdicionaTexto(Color.Black, "LUCIDA SANS UNICODE", 8, 1, 28, FontStyle.Regular, 0, 0, 0, 1, 70, False, 0)
            objEstrutura.Textos.Last.sbAdicionaValor(p_objCupomDevolucaoNFCE.Cabecalho.EmpEndereco2)

            'Montando labels da identificao
            objEstrutura.sbAdicionaTexto(Color.Black, "LUCIDA SANS UNICODE", 8, 37, 33, FontStyle.Bold, 0, 0, 0, 0, 0, False, 0)
            objEstrutura.Textos.Last.sbAdicionaValor("DEVOLUÇÃO")

            objEstrutura.sbAdicionaTexto(Color.Black, "LUCIDA SANS UNICODE", 8, 1, 43, FontStyle.Regular, 0, 0, 0, 1, 0, False, 0)
            objEstrutura.Textos.Last.sbAdicionaValor("DOCUMENTO AUXILIAR DE VENDA")

            'Montando labels de produto
            objEstrutura.sbAdicionaTexto(Color.Black, "LUCIDA SANS UNICODE", 8, 1, 84, FontStyle.Bold, 0, 0, 0, 1, 0, False, 0)
            objEstrutura.Textos.Last.sbAdicionaValor("Nº")

            objEstrutura.sbAdicionaTexto(Color.Black, "LUCIDA SANS UNICODE", 8, 29, 84, FontStyle.Bold, 0, 0, 0, 1, 0, False, 0)
            objEstrutura.Textos.Last.sbAdicionaValor("Descrição")

            objEstrutura.sbAdicionaTexto(Color.Black, "LUCIDA SANS UNICODE", 8, 7, 84, FontStyle.Bold, 0, 0, 0, 1, 0, False, 0)
            objEstrutura.Textos.Last.sbAdicionaValor("Código")

            objEstrutura.sbAdicionaTexto(Color.Black, "LUCIDA SANS UNICODE", 8, 6, 89, FontStyle.Bold, 0, 0, 0, 1, 0, False, 0)
            objEstrutura.Textos.Last.sbAdicionaValor("Qtde.")

            objEstrutura.sbAdicionaTexto(Color.Black, "LUCIDA SANS UNICODE", 8, 27, 89, FontStyle.Bold, 0, 0, 0, 1, 0, False, 0)
            objEstrutura.Textos.Last.sbAdicionaValor("Val. Unit.(R$)")

            objEstrutura.sbAdicionaTexto(Color.Black, "LUCIDA SANS UNICODE", 8, 49.5, 89, FontStyle.Bold, 0, 0, 0, 1, 0, False, 0)
            objEstrutura.Textos.Last.sbAdicionaValor("Valor Total(R$)")

            objEstrutura.sbAdicionaTexto(Color.Black, "LUCIDA SANS UNICODE", 8, 17, 89, FontStyle.Bold, 0, 0, 0, 1, 0, False, 0)
            objEstrutura.Textos.Last.sbAdicionaValor("Und.")

            ' The DAV number is placed at x 73 on the same row, y 43, as the "DOCUMENTO AUXILIAR
            ' DE VENDA" label at x 1.
            objEstrutura.sbAdicionaTexto(Color.Black, "LUCIDA SANS UNICODE", 8, 73, 43, FontStyle.Regular, 0, 0, 0, 2, 0, False, 0)
            objEstrutura.Textos.Last.sbAdicionaValor(p_objCupomDevolucaoNFCE.Cabecalho.NumeroDocumentoAuxiliarVenda)

            'DADOS DESTINATÁRIO
            objEstrutura.sbAdicionaTexto(Color.Black, "LUCIDA SANS UNICODE", 8, 1, 48, FontStyle.Regular, 0, 0, 0, 1, 0, False, 0)
            objEstrutura.Textos.Last.sbAdicionaValor("DADOS DO DESTINATÁRIO")

            objEstrutura.sbAdicionaTexto(Color.Black, "LUCIDA SANS UNICODE", 8, 1, 52, FontStyle.Regular, 0, 0, 0, 1, 0, False, 0)
            objEstrutura.Textos.Last.sbAdicionaValor("NOME       :")

            objEstrutura.sbAdicionaTexto(Color.Black, "LUCIDA SANS UNICODE", 8, 1, 56, FontStyle.Regular, 0, 0, 0, 1, 0, False, 0)
            objEstrutura.Textos.Last.sbAdicionaValor("CPF/ CNPJ :")

            objEstrutura.sbAdicionaTexto(Color.Black, "LUCIDA SANS UNICODE", 8, 1, 61, FontStyle.Regular, 0, 0, 0, 1, 0, False, 0)
            objEstrutura.Textos.Last.sbAdicionaValor("DADOS NFC-e ORIGINAL")

            objEstrutura.sbAdicionaTexto(Color.Black, "LUCIDA SANS UNICODE", 8, 1, 65, FontStyle.Regular, 0, 0, 0, 1, 0, False, 0)
            objEstrutura.Textos.Last.sbAdicionaValor("NFC-e        :")

            objEstrutura.sbAdicionaTexto(Color.Black, "LUCIDA SANS UNICODE", 8, 1, 69, FontStyle.Regular, 0, 0, 0, 1, 0, False, 0)
            objEstrutura.Textos.Last.sbAdicionaValor("EMPRESA    :")

            objEstrutura.sbAdicionaTexto(Color.Black, "LUCIDA SANS UNICODE", 8, 1, 73, FontStyle.Regular, 0, 0, 0, 1, 0, False, 0)
            objEstrutura.Textos.Last.sbAdicionaValor("VENDEDOR :")

            objEstrutura.sbAdicionaTexto(Color.Black, "LUCIDA SANS UNICODE", 8, 18, 52, FontStyle.Regular, 0, 0, 0, 1, 0, False, 0)
            objEstrutura.Textos.Last.sbAdicionaValor(p_objCupomDevolucaoNFCE.Cabecalho.NomeDestinatario)

            objEstrutura.sbAdicionaTexto(Color.Black, "LUCIDA SANS UNICODE", 8, 18, 56, FontStyle.Regular, 0, 0, 0, 1, 0, False, 0)
            objEstrutura.Textos.Last.sbAdicionaValor(p_objCupomDevolucaoNFCE.Cabecalho.CpfCpnjDestinatario)

            objEstrutura.sbAdicionaTexto(Color.Black, "LUCIDA SANS UNICODE", 8, 18.5, 65, FontStyle.Regular, 0, 0, 0, 1, 0, False, 0)
            objEstrutura.Textos.Last.sbAdicionaValor(p_objCupomDevolucaoNFCE.Cabecalho.NumeroNFCEOriginal)

            objEstrutura.sbAdicionaTexto(Color.Black, "LUCIDA SANS UNICODE", 8, 18.5, 69, FontStyle.Regular, 0, 0, 0, 1, 0, False, 0)
            objEstrutura.Textos.Last.sbAdicionaValor(p_objCupomDevolucaoNFCE.Cabecalho.EmpresaNFCEOriginal)

            objEstrutura.sbAdicionaTexto(Color.Black, "LUCIDA SANS UNICODE", 8, 18.5, 73, FontStyle.Regular, 0, 0, 0, 1, 0, False, 0)
            objEstrutura.Textos.Last.sbAdicionaValor(p_objCupomDevolucaoNFCE.Cabecalho.CodigoNomeVendedor)

            ' PDV and DATA of the original sale share row 69 with EMPRESA, so the company value
            ' starting at x 18.5 has about 10 units before "PDV :" at x 28.
            objEstrutura.sbAdicionaTexto(Color.Black, "LUCIDA SANS UNICODE", 8, 28, 69, FontStyle.Regular, 0, 0, 0, 1, 0, False, 0)
            objEstrutura.Textos.Last.sbAdicionaValor("PDV :")

            objEstrutura.sbAdicionaTexto(Color.Black, "LUCIDA SANS UNICODE", 8, 35.5, 69, FontStyle.Regular, 0, 0, 0, 1, 0, False, 0)
            objEstrutura.Textos.Last.sbAdicionaValor(p_objCupomDevolucaoNFCE.Cabecalho.PDVNFCEOriginal)

            objEstrutura.sbAdicionaTexto(Color.Black, "LUCIDA SANS UNICODE", 8, 43, 69, FontStyle.Regular, 0, 0, 0, 1, 0, False, 0)
            objEstrutura.Textos.Last.sbAdicionaValor("DATA :")

            objEstrutura.sbAdicionaTexto(Color.Black, "LUCIDA SANS UNICODE", 8, 54, 69, FontStyle.Regular, 0, 0, 0, 1, 0, False, 0)
            objEstrutura.Textos.Last.sbAdicionaValor(p_objCupomDevolucaoNFCE.Cabecalho.DataNFCEOriginal)

            ' This heading at y 79 sits just above the rule at y 81 that opens the item area.
            objEstrutura.sbAdicionaTexto(Color.Black, "LUCIDA SANS UNICODE", 8, 37, 79, FontStyle.Regular, 0, 0, 0, 0, 0, False, 0)
            objEstrutura.Textos.Last.sbAdicionaValor("RELAÇÃO DE ITENS DEVOLVIDOS")
            objEstrutura.sbAdicionaTexto(Color.Black, "LUCIDA SANS UNICODE", 8, 37, 37, FontStyle.Bold, 0, 0, 0, 0, 0, False, 0)
            objEstrutura.Textos.Last.sbAdicionaValor("NÃO É DOCUMENTO FISCAL")

            'Montando linha que irá indicar a área de observações e os totais
            intQtdList = Math.Min(p_objCupomDevolucaoNFCE.Dados.Count, CONST_IntQtdLinhas)
            If intQtdList > 1 Then
                intIncremento = 6
            End If
            ' The footer moves down 6 units per item, but only when there are two or more items.
            ' With 0 or 1 items the offset is 0, so the total line stays at 101. With 3 items the
            ' offset is 18: the total line sits at 119, the total at 123, the system line at 128,
            ' PDV/shift at 132 and date/time at 136. The offset counts at most CONST_IntQtdLinhas
            ' items, the most that one page holds.
            objEstrutura.sbAdicionaLinha(Color.Black, 0, 0, (101 + (intQtdList * intIncremento)), 76, (101 + (intQtdList * intIncremento))) 'linha horizontal Total

            ' Placed at x 72.5, the same x as the VALORTOTALITEM column, so the document total
            ' lines up under the item totals.
            objEstrutura.sbAdicionaTexto(Color.Black, "LUCIDA SANS UNICODE", 8, 72.5, (105 + (intQtdList * intIncremento)), FontStyle.Regular, 0, 0, 0, 2, 0, False, 0)
            ' ValorTotalDAV goes through fnToDbl and then fnFormataValorMonetario, the same pair
            ' fnMontaDados uses for item values, so the total prints in the same format as the
            ' items.
            objEstrutura.Textos.Last.sbAdicionaValor(sa_glo_FuncoesGlobais.Globais.fnFormataValorMonetario(sa_glo_FuncoesGlobais.Globais.fnToDbl(p_objCupomDevolucaoNFCE.Cabecalho.ValorTotalDAV), False, False))


            objEstrutura.sbAdicionaTexto(Color.Black, "LUCIDA SANS UNICODE", 8, 1, (105 + (intQtdList * intIncremento)), FontStyle.Bold, 0, 0, 0, 1, 0, False, 0)
            objEstrutura.Textos.Last.sbAdicionaValor("VALOR TOTAL DO DAV (R$)")

            ' The footer rows are at 105, 110, 114 and 118 plus the same item offset, so the block
            ' keeps its inner spacing wherever it lands.
            objEstrutura.sbAdicionaTexto(Color.Black, "LUCIDA SANS UNICODE", 8, 37, (110 + (intQtdList * intIncremento)), FontStyle.Regular, 0, 0, 0, 0, 0, False, 0)
            objEstrutura.Textos.Last.sbAdicionaValor("Sistema ELRORO - CalteRix (00)0000-0000")
            objEstrutura.sbAdicionaTexto(Color.Black, "LUCIDA SANS UNICODE", 8, 1, (114 + (intQtdList * intIncremento)), FontStyle.Regular, 0, 0, 0, 1, 0, False, 0)
            objEstrutura.Textos.Last.sbAdicionaValor("PDV           :")

            objEstrutura.sbAdicionaTexto(Color.Black, "LUCIDA SANS UNICODE", 8, 20, (114 + (intQtdList * intIncremento)), FontStyle.Regular, 0, 0, 0, 1, 0, False, 0)
            objEstrutura.Textos.Last.sbAdicionaValor(p_objCupomDevolucaoNFCE.Cabecalho.PDV)

            ' Date and time share the last footer row, with the date at x 1 and the time at x 25.
            objEstrutura.sbAdicionaTexto(Color.Black, "LUCIDA SANS UNICODE", 8, 1, (118 + (intQtdList * intIncremento)), FontStyle.Regular, 0, 0, 0, 1, 0, False, 0)
            objEstrutura.Textos.Last.sbAdicionaValor(p_objCupomDevolucaoNFCE.Cabecalho.Data)

            objEstrutura.sbAdicionaTexto(Color.Black, "LUCIDA SANS UNICODE", 8, 25, (118 + (intQtdList * intIncremento)), FontStyle.Regular, 0, 0, 0, 1, 0, False, 0)
            objEstrutura.Textos.Last.sbAdicionaValor(p_objCupomDevolucaoNFCE.Cabecalho.Hora)

            ' The shift label and value share footer row 114 with PDV, at x 36 and x 58.
            objEstrutura.sbAdicionaTexto(Color.Black, "LUCIDA SANS UNICODE", 8, 36, (114 + (intQtdList * intIncremento)), FontStyle.Regular, 0, 0, 0, 1, 0, False, 0)
            objEstrutura.Textos.Last.sbAdicionaValor("TURNO          :")

            objEstrutura.sbAdicionaTexto(Color.Black, "LUCIDA SANS UNICODE", 8, 58, (114 + (intQtdList * intIncremento)), FontStyle.Regular, 0, 0, 0, 1, 0, False, 0)
            objEstrutura.Textos.Last.sbAdicionaValor(p_objCupomDevolucaoNFCE.Cabecalho.Turno)

            Return objEstrutura
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    'Função que irá montar os dados da impressão separando-os por página (separar os itens da página)
    ''' <summary>Função que irá montar os dados da impressão separando-os por página (separar os itens da página)</summary>
    ''' <param name="p_objCupomDevolucaoNFCE"></param>
    Private Function fnMontaDados(p_objCupomDevolucaoNFCE As basCupomDevolucaoNFCE) As List(Of Impressao.basDadoPagina)
        Try
            ' Each basDadoPagina in this list holds the item rows of one page, in page order.
            Dim lstDados As New List(Of Impressao.basDadoPagina)
            Dim intNumPagina As Integer = 1
            Dim intQtdLinhas As Integer = 0

            ' The first page is added before the loop. With no items the list still has one page
            ' with its columns and no values.
            lstDados.Add(fnMontaPagina(p_objCupomDevolucaoNFCE, intNumPagina))

            For intI As Integer = 0 To p_objCupomDevolucaoNFCE.Dados.Count - 1

                ' A new page is opened only when another item arrives after the current page holds
                ' CONST_IntQtdLinhas rows. With 25 items there is one page; with 30 items, items 0
                ' to 24 go to page 1 and items 25 to 29 go to page 2.
                If intQtdLinhas >= CONST_IntQtdLinhas Then
                    intNumPagina = intNumPagina + 1

                    ' Each new page gets its own set of columns from fnMontaPagina, with the same
                    ' positions as the first page.
                    lstDados.Add(fnMontaPagina(p_objCupomDevolucaoNFCE, intNumPagina))

                    ' The row counter is reset so that the new page fills to the same limit.
                    intQtdLinhas = 0
                End If

                ' Values always go to the newest page. The column keys must match, letter for
                ' letter, the names registered in fnMontaPagina.
                lstDados.Last.sbAdicionaValorAColuna("NUMITEM", p_objCupomDevolucaoNFCE.Dados(intI).NumItem)
                lstDados.Last.sbAdicionaValorAColuna("CODITEM", p_objCupomDevolucaoNFCE.Dados(intI).CodItem)
                lstDados.Last.sbAdicionaValorAColuna("DESCRICAOITEM", p_objCupomDevolucaoNFCE.Dados(intI).DescricaoItem)
                lstDados.Last.sbAdicionaValorAColuna("QUANTIDADEITEM", p_objCupomDevolucaoNFCE.Dados(intI).QuantidadeItem)
                ' Unit and total values are converted with fnToDbl and formatted with
                ' fnFormataValorMonetario before printing. The other columns are passed unchanged.
                lstDados.Last.sbAdicionaValorAColuna("VALORUNITITEM", sa_glo_FuncoesGlobais.Globais.fnFormataValorMonetario(sa_glo_FuncoesGlobais.Globais.fnToDbl(p_objCupomDevolucaoNFCE.Dados(intI).ValorUnitItem), False, False))
                lstDados.Last.sbAdicionaValorAColuna("VALORTOTALITEM", sa_glo_FuncoesGlobais.Globais.fnFormataValorMonetario(sa_glo_FuncoesGlobais.Globais.fnToDbl(p_objCupomDevolucaoNFCE.Dados(intI).ValorTotalItem), False, False))
                lstDados.Last.sbAdicionaValorAColuna("UNIDADEITEM", p_objCupomDevolucaoNFCE.Dados(intI).UnidadeItem)

                ' Counts rows on the current page only, not overall; the page break check above
                ' compares against this count.
                intQtdLinhas = intQtdLinhas + 1
            Next

            Return lstDados

        Catch ex As Exception
            Throw ex
        End Try
    End Function

    'Função para montar a página a ser impressa
    ''' <summary>Função que irá montar a página a ser impressa</summary>
    ''' <param name="p_objCupomDevolucaoNFCE"></param>
    ''' <param name="p_intNumPagina"></param>
    Private Function fnMontaPagina(p_objCupomDevolucaoNFCE As basCupomDevolucaoNFCE, p_intNumPagina As Integer) As Impressao.basDadoPagina
        Try
            Dim objDadoPagina As New Impressao.basDadoPagina

            'Montando colunas dos itens
            objDadoPagina.sbAdicionaColuna("NUMITEM", Color.Black, "LUCIDA SANS UNICODE", 7, 1, 94, FontStyle.Regular, 0, 4, 0, 1, 0)
            objDadoPagina.sbAdicionaColuna("CODITEM", Color.Black, "LUCIDA SANS UNICODE", 7, 7, 94, FontStyle.Regular, 0, 4, 0, 1, 0)
            objDadoPagina.sbAdicionaColuna("DESCRICAOITEM", Color.Black, "LUCIDA SANS UNICODE", 7, 29, 94, FontStyle.Regular, 0, 4, 0, 1, 0)
            ' The quantity is at x 16 and the unit at x 17, right next to each other on row 98.
            ' These two values use different values for the argument before last, 2 and 1.
            objDadoPagina.sbAdicionaColuna("QUANTIDADEITEM", Color.Black, "LUCIDA SANS UNICODE", 7, 16, 98, FontStyle.Regular, 0, 4, 0, 2, 0)
            objDadoPagina.sbAdicionaColuna("VALORUNITITEM", Color.Black, "LUCIDA SANS UNICODE", 7, 47, 98, FontStyle.Regular, 0, 4, 0, 2, 0)
            objDadoPagina.sbAdicionaColuna("VALORTOTALITEM", Color.Black, "LUCIDA SANS UNICODE", 7, 72.5, 98, FontStyle.Regular, 0, 4, 0, 2, 0)
            objDadoPagina.sbAdicionaColuna("UNIDADEITEM", Color.Black, "LUCIDA SANS UNICODE", 7, 17, 98, FontStyle.Regular, 0, 4, 0, 1, 0)

            'Retornando o objeto da página a ser impresso
            Return objDadoPagina

        Catch ex As Exception
            Throw ex
        End Try
    End Function

#End Region

End Class
