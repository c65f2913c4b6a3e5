' Lays out a narrow cash report and hands it to Impressao.NegImprimir, which either prints it or
' writes it as a PDF. The report has an optional company block, the operation title, a two-column
' list of descriptions and amounts, and an operator footer. Both entry points store the reprint
' flag and then call fnMontaImpressao. That calls fnMontaEstrutura, which calls fnMontaDados for
' the header and item rows and then adds the footer. The methods share three fields instead of
' passing values: the reprint flag, the vertical cursor sngVariante, and the line count
' intQtdLinhaDados left by fnMontaDados. The final cursor becomes the page height, so the whole
' layout must be built before the size is set.
Imports sa_glo_FuncoesGlobais


Public Class negRelatorioNFCERelatorio

    ''' <summary>
    ''' Holds the layout last built; each print or PDF call replaces it.
    ''' </summary>
    Private objImpressao As Impressao.basImpressao
    Private objNegImpressao As Impressao.NegImprimir

    ''' <summary>
    ''' Page-break threshold: once the running count of item lines exceeds 55, the next item starts
    ''' a new page, so one long item can push a page past 55 counted lines.
    ''' </summary>
    Private Const CONST_IntQtdLinhas As Integer = 55
    Private Const CONST_BordaEsquerda As Single = 0.0!
    Private Const CONST_BordaSuperior As Single = 0.0!
    ''' <summary>
    ''' Same units as every offset here and as the page width set in fnMontaImpressao; each
    ''' separator line spans it from the left border.
    ''' </summary>
    Private Const CONST_LarguraPagina As Single = 76.0!

    ''' <summary>
    ''' Height per counted line, used for the footer estimate.
    ''' </summary>
    Private Const CONST_AlturaLinhaItem As Single = 4.55!
    Private Const CONST_AlturaLinhaPagamento As Single = 1.0!

    Private Const CONST_LarguraMensagem As Integer = 48

    ''' <summary>
    ''' Written only at the end of fnMontaDados, as the counted item lines of the last page plus 7,
    ''' and read by fnMontaEstrutura to place the footer; it stays zero until a layout has been
    ''' built.
    ''' </summary>
    Private intQtdLinhaDados As Integer = 0
    ''' <summary>
    ''' Shared vertical cursor: each drawing step places its element at the current value and then
    ''' advances it. fnMontaDados leaves it after the header, fnMontaEstrutura carries it through
    ''' the footer, and fnMontaImpressao uses the result as page height.
    ''' </summary>
    Private sngVariante As Single

    ''' <summary>
    ''' Set by each entry point before building, because fnMontaDados and fnMontaEstrutura both read
    ''' it to decide whether to draw the reprint banner.
    ''' </summary>
    Private blnReimpressao As Boolean

    ''' <summary>
    ''' Builds the layout and sends it to the printer through a new NegImprimir; any exception from
    ''' building or printing is passed on to the caller.
    ''' </summary>
    Friend Sub sbImprimir(p_objNFCERelatorio As basNFCERelatorio, p_imgImagemLogo As Image, p_blnReimpressao As Boolean)

        Try

            blnReimpressao = p_blnReimpressao

            objNegImpressao = New Impressao.NegImprimir
            objImpressao = fnMontaImpressao(p_objNFCERelatorio, p_imgImagemLogo)
            ' Runs only after fnMontaImpressao has finished, so the height it carries already
            ' covers the whole content.
            objNegImpressao.sbImprimir(objImpressao)

            objNegImpressao = Nothing

        Catch ex As Exception
            Throw ex
        End Try

    End Sub

    ''' <summary>
    ''' Same build as sbImprimir, but the finished layout is written as a PDF to p_strCaminho
    ''' instead of being printed.
    ''' </summary>
    Friend Sub sbGerarPDF(p_objNFCERelatorio As basNFCERelatorio, p_strCaminho As String, p_imgImagemLogo As Image, p_blnReimpressao As Boolean)

        Try

            blnReimpressao = p_blnReimpressao

            objNegImpressao = New Impressao.NegImprimir
            objImpressao = fnMontaImpressao(p_objNFCERelatorio, p_imgImagemLogo)
            ' The PDF gets the same settings and height as a printed copy, since both come from
            ' fnMontaImpressao.
            objNegImpressao.sbImprimirPdf(objImpressao, p_strCaminho)

            objNegImpressao = Nothing

        Catch ex As Exception
            Throw ex
        End Try

    End Sub

    ''' <summary>
    ''' Fixes the print settings (no preview, no dialog, portrait, zero borders, width 76), builds
    ''' the content, then replaces the provisional height with the final cursor.
    ''' </summary>
    Private Function fnMontaImpressao(p_objNFCERelatorio As basNFCERelatorio, p_imgImagemLogo As Image) As Impressao.basImpressao

        Try

            Dim objImpressao As New Impressao.basImpressao
            objImpressao.Configuracao.Preview = False
            objImpressao.Configuracao.ExibeDialogo = False
            objImpressao.Configuracao.Orientacao = Impressao.basConfiguracao.enmOrientacao.Retrato
            ' Provisional only; it is overwritten below once the content height is known.
            objImpressao.Configuracao.Tamanho.Altura = 75
            objImpressao.Configuracao.Tamanho.Largura = 76
            objImpressao.Configuracao.BordaEsquerda = 0
            objImpressao.Configuracao.BordaSuperior = 0

            objImpressao = fnMontaEstrutura(p_objNFCERelatorio, objImpressao, p_imgImagemLogo)

            ' Only now is the height known: the cursor left by fnMontaEstrutura becomes the
            ' configured page height.
            objImpressao.Configuracao.Tamanho.Altura = sngVariante

            Return objImpressao

        Catch ex As Exception
            Throw ex
        End Try

    End Function

    ''' <summary>
    ''' Adds the item pages from fnMontaDados, then appends the footer to the last page: an optional
    ''' reprint banner, then operator, PDV, Turno, customer and date. Where the footer starts is
    ''' computed from the counted lines.
    ''' </summary>
    Private Function fnMontaEstrutura(p_objNFCERelatorio As basNFCERelatorio, p_objImpressao As Impressao.basImpressao, p_imgImagemLogo As Image) As Impressao.basImpressao

        Try

            Dim objImpressao As Impressao.basImpressao
            objImpressao = p_objImpressao

            'Adicionando dados 
            sngVariante = 1
            ' fnMontaDados leaves the cursor after the header it draws on the first page.
            objImpressao.Dados = fnMontaDados(p_objNFCERelatorio, sngVariante)
            ' Stays zero for a single page, so the Math.Max at the end reduces to the footer
            ' height plus margin.
            Dim sngAlturaPrimeiraPagina As Single = 0
            ' More than one page means the items overflowed CONST_IntQtdLinhas; the footer still
            ' goes on the last page either way.
            If objImpressao.Dados.Count > 1 Then
                ' Every page gets the same height, so it must also hold a full first page: the
                ' header the cursor stands after, then CONST_IntQtdLinhas + 1 lines.
                sngAlturaPrimeiraPagina = sngVariante + CONST_AlturaLinhaItem * (CONST_IntQtdLinhas + 1)
                ' With several pages the footer start is the last page's line count scaled by line
                ' height, plus 10. The counter restarts on each new page, so this reflects
                ' only the last page.
                sngVariante = CONST_AlturaLinhaItem * intQtdLinhaDados + 10
            Else
                ' Single page: the footer starts after the header, plus 4.55 per counted line,
                ' plus 2. Example: a header ending at 49 (company block, short first address,
                ' listed operation) and ten one-line items give a count of 10 + 7 = 17, so 49 +
                ' 77.35 + 2 = 128.35. The steps below then reach 146.35 and a final height of
                ' 156.35.
                sngVariante = sngVariante + CONST_AlturaLinhaItem * intQtdLinhaDados + 2
            End If

            ' The banner is drawn here on every reprint. For operations outside the list in
            ' fnMontaDados, which also draw it under the header, it therefore appears at both top
            ' and bottom.
            If blnReimpressao Then
                objImpressao.Dados.Last.sbAdicionaRetangulo(Color.Black, 0.5, CONST_BordaEsquerda + 5, (CONST_LarguraPagina), CONST_BordaSuperior, sngVariante, Color.Black)
                sngVariante = sngVariante + 3
                objImpressao.Dados.Last.sbAdicionaTexto(Color.White, "LUCIDA SANS UNICODE", 8, CONST_BordaEsquerda + 38, sngVariante, FontStyle.Bold, 0, 0, Impressao.basAlinhamento.enmAlinVertical.Superior, Impressao.basAlinhamento.enmAlinHorizontal.Esquerda, CONST_LarguraPagina - 3, False, 0)
                objImpressao.Dados.Last.Textos.Last.sbAdicionaValor("REIMPRESSÃO ")
                sngVariante = sngVariante + 8
            End If

            ' Backs up 3 so the separator sits just above the computed footer start; the +3 below
            ' brings the first label row back to that start.
            sngVariante = sngVariante - 3
            objImpressao.Dados.Last.sbAdicionaLinha(Color.Black, 0, CONST_BordaEsquerda, CONST_BordaSuperior + sngVariante, CONST_BordaEsquerda + CONST_LarguraPagina, CONST_BordaSuperior + sngVariante)

            sngVariante = sngVariante + 3
            ' Labels are bold at x 2 and values regular at x 22, and each row advances 5.
            objImpressao.Dados.Last.sbAdicionaTexto(Color.Black, "LUCIDA SANS UNICODE", 8, CONST_BordaEsquerda + 2, sngVariante, FontStyle.Bold, 0, 0, Impressao.basAlinhamento.enmAlinVertical.Superior, Impressao.basAlinhamento.enmAlinHorizontal.Centro)
            objImpressao.Dados.Last.Textos.Last.sbAdicionaValor("Operador")

            objImpressao.Dados.Last.sbAdicionaTexto(Color.Black, "LUCIDA SANS UNICODE", 8, CONST_BordaEsquerda + 22, sngVariante, FontStyle.Regular, 0, 0, Impressao.basAlinhamento.enmAlinVertical.Superior, Impressao.basAlinhamento.enmAlinHorizontal.Esquerda, CONST_LarguraPagina - 3)
            objImpressao.Dados.Last.Textos.Last.sbAdicionaValor(p_objNFCERelatorio.Cabecalho.Usuario)
            sngVariante = sngVariante + 5

            objImpressao.Dados.Last.sbAdicionaTexto(Color.Black, "LUCIDA SANS UNICODE", 8, CONST_BordaEsquerda + 2, sngVariante, FontStyle.Bold, 0, 0, Impressao.basAlinhamento.enmAlinVertical.Superior, Impressao.basAlinhamento.enmAlinHorizontal.Centro)
            objImpressao.Dados.Last.Textos.Last.sbAdicionaValor("PDV:")

            objImpressao.Dados.Last.sbAdicionaTexto(Color.Black, "LUCIDA SANS UNICODE", 8, CONST_BordaEsquerda + 22, sngVariante, FontStyle.Regular, 0, 0, Impressao.basAlinhamento.enmAlinVertical.Superior, Impressao.basAlinhamento.enmAlinHorizontal.Esquerda, CONST_LarguraPagina - 3)
            objImpressao.Dados.Last.Textos.Last.sbAdicionaValor(p_objNFCERelatorio.Cabecalho.PDV)

            ' The Turno label and value share the PDV row, at x 49 and x 61.
            objImpressao.Dados.Last.sbAdicionaTexto(Color.Black, "LUCIDA SANS UNICODE", 8, CONST_BordaEsquerda + 49, sngVariante, FontStyle.Bold, 0, 0, Impressao.basAlinhamento.enmAlinVertical.Superior, Impressao.basAlinhamento.enmAlinHorizontal.Centro)
            objImpressao.Dados.Last.Textos.Last.sbAdicionaValor("Turno:")

            objImpressao.Dados.Last.sbAdicionaTexto(Color.Black, "LUCIDA SANS UNICODE", 8, CONST_BordaEsquerda + 61, sngVariante, FontStyle.Regular, 0, 0, Impressao.basAlinhamento.enmAlinVertical.Superior, Impressao.basAlinhamento.enmAlinHorizontal.Esquerda, CONST_LarguraPagina - 3)
            objImpressao.Dados.Last.Textos.Last.sbAdicionaValor(p_objNFCERelatorio.Cabecalho.Turno)

            sngVariante = sngVariante + 5

            objImpressao.Dados.Last.sbAdicionaTexto(Color.Black, "LUCIDA SANS UNICODE", 8, CONST_BordaEsquerda + 2, sngVariante, FontStyle.Bold, 0, 0, Impressao.basAlinhamento.enmAlinVertical.Superior, Impressao.basAlinhamento.enmAlinHorizontal.Centro)
            objImpressao.Dados.Last.Textos.Last.sbAdicionaValor("Cliente:")

            objImpressao.Dados.Last.sbAdicionaTexto(Color.Black, "LUCIDA SANS UNICODE", 8, CONST_BordaEsquerda + 22, sngVariante, FontStyle.Regular, 0, 0, Impressao.basAlinhamento.enmAlinVertical.Superior, Impressao.basAlinhamento.enmAlinHorizontal.Esquerda, CONST_LarguraPagina - 3)
            objImpressao.Dados.Last.Textos.Last.sbAdicionaValor(p_objNFCERelatorio.Cabecalho.Cliente)

            sngVariante = sngVariante + 5

            objImpressao.Dados.Last.sbAdicionaTexto(Color.Black, "LUCIDA SANS UNICODE", 8, CONST_BordaEsquerda + 2, sngVariante, FontStyle.Bold, 0, 0, Impressao.basAlinhamento.enmAlinVertical.Superior, Impressao.basAlinhamento.enmAlinHorizontal.Centro)
            objImpressao.Dados.Last.Textos.Last.sbAdicionaValor("Data\Hora:")

            objImpressao.Dados.Last.sbAdicionaTexto(Color.Black, "LUCIDA SANS UNICODE", 8, CONST_BordaEsquerda + 22, sngVariante, FontStyle.Regular, 0, 0, Impressao.basAlinhamento.enmAlinVertical.Superior, Impressao.basAlinhamento.enmAlinHorizontal.Esquerda, CONST_LarguraPagina - 3)
            objImpressao.Dados.Last.Textos.Last.sbAdicionaValor(p_objNFCERelatorio.Cabecalho.DataProtocolo)

            ' Only 3 after the last row, before the closing separator.
            sngVariante = sngVariante + 3

            objImpressao.Dados.Last.sbAdicionaLinha(Color.Black, 0, CONST_BordaEsquerda, CONST_BordaSuperior + sngVariante, CONST_BordaEsquerda + CONST_LarguraPagina, CONST_BordaSuperior + sngVariante)
            ' These 10 units become the bottom margin, since the final cursor is the page height,
            ' unless a full first page needs more.
            sngVariante = Math.Max(sngVariante + 10, sngAlturaPrimeiraPagina)

            Return objImpressao

        Catch ex As Exception
            Throw ex
        End Try

    End Function

    ''' <summary>
    ''' Builds the item pages: it draws the header on the first page, then fills the TIPOVALOR and
    ''' VALOR columns for each report item. A new page opens when the line count passes
    ''' CONST_IntQtdLinhas. Positions come from the shared sngVariante field, which this method
    ''' resets to 1, not from p_snlVariante. With no items the loop never runs: no header is drawn,
    ''' the list holds one empty page, and intQtdLinhaDados becomes 7.
    ''' </summary>
    Private Function fnMontaDados(p_objNFCERelatorio As basNFCERelatorio, p_snlVariante As Single) As List(Of Impressao.basDadoPagina)

        Try

            Dim lisDadoPagina As New List(Of Impressao.basDadoPagina)

            Dim intNumeroLinha As Integer = 0

            lisDadoPagina = New List(Of Impressao.basDadoPagina)
            lisDadoPagina.Add(New Impressao.basDadoPagina)

            For intItem As Integer = 0 To p_objNFCERelatorio.Dados.Count - 1

                ' True only for the first item, because after a page break the counter restarts at
                ' 1, not 0. Later pages therefore get no header, only columns placed at y 10.
                If intNumeroLinha = 0 Then
                    sngVariante = 1
                    ' The company block (name, CNPJ, state registration, address, phone) is
                    ' skipped only when Operacao equals this exact literal; a 6-unit gap and a
                    ' separator then take its place.
                    If Not p_objNFCERelatorio.Cabecalho.Operacao = "SEPARAÇÂO" Then

                        sngVariante = sngVariante + 4
                        lisDadoPagina.Last.sbAdicionaTexto(Color.Black, "LUCIDA SANS UNICODE", 8, CONST_BordaEsquerda + 1, sngVariante, FontStyle.Regular, 0, 0, Impressao.basAlinhamento.enmAlinVertical.Superior, Impressao.basAlinhamento.enmAlinHorizontal.Centro)
                        lisDadoPagina.Last.Textos.Last.sbAdicionaValor(p_objNFCERelatorio.Cabecalho.EmpRazaoSocial)
                        sngVariante = sngVariante + 4
                        lisDadoPagina.Last.sbAdicionaTexto(Color.Black, "LUCIDA SANS UNICODE", 8, CONST_BordaEsquerda + 10, sngVariante, FontStyle.Regular, 0, 0, Impressao.basAlinhamento.enmAlinVertical.Superior, Impressao.basAlinhamento.enmAlinHorizontal.Centro)

                        Dim strEmpCNPJ As String = ""
                        Try
                            ' If formatting throws, the stored value is printed as it is, so a
                            ' malformed number does not stop the report.
                            strEmpCNPJ = Globais.fnFormataCPFouCNPJ(p_objNFCERelatorio.Cabecalho.EmpCNPJ)
                        Catch ex As Exception
                            strEmpCNPJ = p_objNFCERelatorio.Cabecalho.EmpCNPJ
                        End Try
                        lisDadoPagina.Last.Textos.Last.sbAdicionaValor(strEmpCNPJ)

                        lisDadoPagina.Last.sbAdicionaTexto(Color.Black, "LUCIDA SANS UNICODE", 8, CONST_BordaEsquerda + 48, sngVariante, FontStyle.Regular, 0, 0, Impressao.basAlinhamento.enmAlinVertical.Superior, Impressao.basAlinhamento.enmAlinHorizontal.Esquerda)

                        ' EmpInscEst is printed as stored.
                        lisDadoPagina.Last.Textos.Last.sbAdicionaValor(p_objNFCERelatorio.Cabecalho.EmpInscEst)

                        sngVariante = sngVariante + 4

                        lisDadoPagina.Last.sbAdicionaTexto(Color.Black, "LUCIDA SANS UNICODE", 8, CONST_BordaEsquerda + 1, sngVariante, FontStyle.Regular, 0, 0.001, Impressao.basAlinhamento.enmAlinVertical.Superior, Impressao.basAlinhamento.enmAlinHorizontal.Centro, 70)
                        lisDadoPagina.Last.Textos.Last.sbAdicionaValor(p_objNFCERelatorio.Cabecalho.EmpEndereco1)
                        ' The address is drawn in a box 70 wide. Text of 40 characters or more
                        ' reserves 8 instead of 4, leaving room for a second row; a 45-character
                        ' address moves the cursor 8.
                        If p_objNFCERelatorio.Cabecalho.EmpEndereco1.Length < 40 Then
                            sngVariante = sngVariante + 4
                        Else
                            sngVariante = sngVariante + 8
                        End If

                        lisDadoPagina.Last.sbAdicionaTexto(Color.Black, "LUCIDA SANS UNICODE", 8, CONST_BordaEsquerda + 1, sngVariante, FontStyle.Regular, 0, 0, Impressao.basAlinhamento.enmAlinVertical.Superior, Impressao.basAlinhamento.enmAlinHorizontal.Centro, 70)
                        lisDadoPagina.Last.Textos.Last.sbAdicionaValor(p_objNFCERelatorio.Cabecalho.EmpEndereco2)
                        sngVariante = sngVariante + 3

                        lisDadoPagina.Last.sbAdicionaTexto(Color.Black, "LUCIDA SANS UNICODE", 8, CONST_BordaEsquerda + 1, sngVariante, FontStyle.Regular, 0, 0, Impressao.basAlinhamento.enmAlinVertical.Superior, Impressao.basAlinhamento.enmAlinHorizontal.Centro, 70)
                        lisDadoPagina.Last.Textos.Last.sbAdicionaValor(p_objNFCERelatorio.Cabecalho.Telefone)
                        sngVariante = sngVariante + 3


                        lisDadoPagina.Last.sbAdicionaLinha(Color.Black, 0, CONST_BordaEsquerda, CONST_BordaSuperior + sngVariante, CONST_BordaEsquerda + CONST_LarguraPagina, CONST_BordaSuperior + sngVariante)

                    Else

                        sngVariante = sngVariante + 6
                        lisDadoPagina.Last.sbAdicionaLinha(Color.Black, 0, CONST_BordaEsquerda, CONST_BordaSuperior + sngVariante, CONST_BordaEsquerda + CONST_LarguraPagina, CONST_BordaSuperior + sngVariante)

                    End If

                    ' From here both branches share the title block: operation name, the
                    ' non-fiscal notice and the date, each followed by a separator 3 below.
                    sngVariante = sngVariante + 3

                    lisDadoPagina.Last.sbAdicionaTexto(Color.Black, "LUCIDA SANS UNICODE", 8, CONST_BordaEsquerda + 37, sngVariante, FontStyle.Bold, 0, 0, Impressao.basAlinhamento.enmAlinVertical.Superior, Impressao.basAlinhamento.enmAlinHorizontal.Centro)
                    lisDadoPagina.Last.Textos.Last.sbAdicionaValor(p_objNFCERelatorio.Cabecalho.Operacao)

                    sngVariante = sngVariante + 5

                    lisDadoPagina.Last.sbAdicionaTexto(Color.Black, "LUCIDA SANS UNICODE", 8, CONST_BordaEsquerda + 37, sngVariante, FontStyle.Bold, 0, 0, Impressao.basAlinhamento.enmAlinVertical.Superior, Impressao.basAlinhamento.enmAlinHorizontal.Centro)
                    lisDadoPagina.Last.Textos.Last.sbAdicionaValor("NÃO É DOCUMENTO FISCAL")

                    sngVariante = sngVariante + 3
                    lisDadoPagina.Last.sbAdicionaLinha(Color.Black, 0, CONST_BordaEsquerda, CONST_BordaSuperior + sngVariante, CONST_BordaEsquerda + CONST_LarguraPagina, CONST_BordaSuperior + sngVariante)
                    sngVariante = sngVariante + 3

                    lisDadoPagina.Last.sbAdicionaTexto(Color.Black, "LUCIDA SANS UNICODE", 8, CONST_BordaEsquerda + 37, sngVariante, FontStyle.Bold, 0, 0, Impressao.basAlinhamento.enmAlinVertical.Superior, Impressao.basAlinhamento.enmAlinHorizontal.Centro)
                    lisDadoPagina.Last.Textos.Last.sbAdicionaValor(p_objNFCERelatorio.Cabecalho.Data)


                    sngVariante = sngVariante + 3
                    lisDadoPagina.Last.sbAdicionaLinha(Color.Black, 0, CONST_BordaEsquerda, CONST_BordaSuperior + sngVariante, CONST_BordaEsquerda + CONST_LarguraPagina, CONST_BordaSuperior + sngVariante)

                    sngVariante = sngVariante + 3

                    ' These six operations, compared after trimming and upper-casing, get
                    ' Descrição and Valor headings with a gray rule. Any other operation gets the
                    ' reprint banner instead when reprinting. The same list drives the column
                    ' layout below.
                    If p_objNFCERelatorio.Cabecalho.Operacao.Trim.ToUpper = "SANGRIA" Or p_objNFCERelatorio.Cabecalho.Operacao.Trim.ToUpper = "SUPRIMENTO" Or p_objNFCERelatorio.Cabecalho.Operacao.Trim.ToUpper = "FECHAMENTO" Or p_objNFCERelatorio.Cabecalho.Operacao.Trim.ToUpper = "RESUMO" Or p_objNFCERelatorio.Cabecalho.Operacao.Trim.ToUpper = "RELATÓRIO DE MOVIMENTAÇÃO" Or p_objNFCERelatorio.Cabecalho.Operacao.ToUpper.Trim = "RELATÓRIO DE FECHAMENTO DE CAIXA" Then
                        lisDadoPagina.Last.sbAdicionaTexto(Color.Black, "LUCIDA SANS UNICODE", 8, CONST_BordaEsquerda + 2, sngVariante, FontStyle.Bold, 0, 0, Impressao.basAlinhamento.enmAlinVertical.Superior, Impressao.basAlinhamento.enmAlinHorizontal.Centro)
                        lisDadoPagina.Last.Textos.Last.sbAdicionaValor("Descrição")
                        lisDadoPagina.Last.sbAdicionaTexto(Color.Black, "LUCIDA SANS UNICODE", 8, CONST_BordaEsquerda + 64, sngVariante, FontStyle.Bold, 0, 0, Impressao.basAlinhamento.enmAlinVertical.Superior, Impressao.basAlinhamento.enmAlinHorizontal.Centro)
                        lisDadoPagina.Last.Textos.Last.sbAdicionaValor("Valor")

                        sngVariante = sngVariante + 3
                        lisDadoPagina.Last.sbAdicionaLinha(Color.Gray, 0, CONST_BordaEsquerda, CONST_BordaSuperior + sngVariante, CONST_BordaEsquerda + CONST_LarguraPagina, CONST_BordaSuperior + sngVariante)
                        sngVariante = sngVariante + 3

                    Else
                        If blnReimpressao Then
                            lisDadoPagina.Last.sbAdicionaRetangulo(Color.Black, 0.5, CONST_BordaEsquerda + 5, (CONST_LarguraPagina), CONST_BordaSuperior, sngVariante, Color.Black)
                            sngVariante = sngVariante + 3
                            lisDadoPagina.Last.sbAdicionaTexto(Color.White, "LUCIDA SANS UNICODE", 8, CONST_BordaEsquerda + 38, sngVariante, FontStyle.Bold, 0, 0, Impressao.basAlinhamento.enmAlinVertical.Superior, Impressao.basAlinhamento.enmAlinHorizontal.Esquerda, CONST_LarguraPagina - 3)
                            lisDadoPagina.Last.Textos.Last.sbAdicionaValor("REIMPRESSÃO ")
                            sngVariante = sngVariante + 8
                        End If
                    End If
                End If

                ' Runs for every item, adding the first page's columns at the cursor left after
                ' the header. Listed operations start the description at x 2; others start it at x
                ' 38, left-aligned over the page width.
                If p_objNFCERelatorio.Cabecalho.Operacao.Trim.ToUpper = "SANGRIA" Or p_objNFCERelatorio.Cabecalho.Operacao.Trim.ToUpper = "SUPRIMENTO" Or p_objNFCERelatorio.Cabecalho.Operacao.Trim.ToUpper = "FECHAMENTO" Or p_objNFCERelatorio.Cabecalho.Operacao.Trim.ToUpper = "RESUMO" Or p_objNFCERelatorio.Cabecalho.Operacao.Trim.ToUpper = "RELATÓRIO DE MOVIMENTAÇÃO" Or p_objNFCERelatorio.Cabecalho.Operacao.ToUpper.Trim = "RELATÓRIO DE FECHAMENTO DE CAIXA" Then
                    lisDadoPagina.First.sbAdicionaColuna("TIPOVALOR", Color.Black, "LUCIDA SANS UNICODE", 8, CONST_BordaEsquerda + 2, sngVariante, FontStyle.Regular, 0, 0.1, Impressao.basAlinhamento.enmAlinVertical.Superior, Impressao.basAlinhamento.enmAlinHorizontal.Centro)
                Else
                    lisDadoPagina.First.sbAdicionaColuna("TIPOVALOR", Color.Black, "LUCIDA SANS UNICODE", 8, CONST_BordaEsquerda + 38, sngVariante, FontStyle.Regular, 0, 0.01, Impressao.basAlinhamento.enmAlinVertical.Superior, Impressao.basAlinhamento.enmAlinHorizontal.Esquerda, CONST_LarguraPagina)
                End If

                ' Amounts are right-aligned against x 73 in every layout.
                lisDadoPagina.First.sbAdicionaColuna("VALOR", Color.Black, "LUCIDA SANS UNICODE", 8, CONST_BordaEsquerda + 73, sngVariante, FontStyle.Regular, 0, 0.1, Impressao.basAlinhamento.enmAlinVertical.Superior, Impressao.basAlinhamento.enmAlinHorizontal.Direita)

                ' Checked before this item's values are added, so an item arriving after the count
                ' has passed 55 goes to the new page. Example: with 54 lines counted, a 3-line
                ' item brings the count to 57 and stays; the next item opens a new page.
                If intNumeroLinha > CONST_IntQtdLinhas Then
                    intNumeroLinha = 1
                    lisDadoPagina.Add(New Impressao.basDadoPagina)

                    If p_objNFCERelatorio.Cabecalho.Operacao.Trim.ToUpper = "SANGRIA" Or p_objNFCERelatorio.Cabecalho.Operacao.Trim.ToUpper = "SUPRIMENTO" Or p_objNFCERelatorio.Cabecalho.Operacao.Trim.ToUpper = "FECHAMENTO" Or p_objNFCERelatorio.Cabecalho.Operacao.Trim.ToUpper = "RESUMO" Or p_objNFCERelatorio.Cabecalho.Operacao.Trim.ToUpper = "RELATÓRIO DE MOVIMENTAÇÃO" Or p_objNFCERelatorio.Cabecalho.Operacao.ToUpper.Trim = "RELATÓRIO DE FECHAMENTO DE CAIXA" Then
                        ' Columns on continuation pages start at y 10 because those pages carry no
                        ' header. The three-way choice mirrors the first-page layout, with a
                        ' centered description when Operacao, trimmed and upper-cased, is
                        ' SEPARAÇÃO.
                        lisDadoPagina.Last.sbAdicionaColuna("TIPOVALOR", Color.Black, "LUCIDA SANS UNICODE", 8, CONST_BordaEsquerda + 2, 10, FontStyle.Regular, 0, 0.1, Impressao.basAlinhamento.enmAlinVertical.Superior, Impressao.basAlinhamento.enmAlinHorizontal.Centro)
                    ElseIf p_objNFCERelatorio.Cabecalho.Operacao.Trim.ToUpper = "SEPARAÇÃO" Then
                        lisDadoPagina.Last.sbAdicionaColuna("TIPOVALOR", Color.Black, "LUCIDA SANS UNICODE", 8, CONST_BordaEsquerda + 38, 10, FontStyle.Regular, 0, 0.01, Impressao.basAlinhamento.enmAlinVertical.Superior, Impressao.basAlinhamento.enmAlinHorizontal.Centro)
                    Else
                        lisDadoPagina.Last.sbAdicionaColuna("TIPOVALOR", Color.Black, "LUCIDA SANS UNICODE", 8, CONST_BordaEsquerda + 38, 10, FontStyle.Regular, 0, 0.01, Impressao.basAlinhamento.enmAlinVertical.Superior, Impressao.basAlinhamento.enmAlinHorizontal.Esquerda)
                    End If

                    lisDadoPagina.Last.sbAdicionaColuna("VALOR", Color.Black, "LUCIDA SANS UNICODE", 8, CONST_BordaEsquerda + 73, 10, FontStyle.Regular, 0, 0.1, Impressao.basAlinhamento.enmAlinVertical.Superior, Impressao.basAlinhamento.enmAlinHorizontal.Direita, 0)
                End If

                ' TipoValor always goes in, and the two optional parts join the same column only
                ' when not empty; VALOR gets exactly one entry per item.
                lisDadoPagina.Last.sbAdicionaValorAColuna("TIPOVALOR", p_objNFCERelatorio.Dados.Item(intItem).TipoValor)
                If p_objNFCERelatorio.Dados.Item(intItem).TipoValorParte2 <> "" Then
                    lisDadoPagina.Last.sbAdicionaValorAColuna("TIPOVALOR", p_objNFCERelatorio.Dados.Item(intItem).TipoValorParte2)
                End If
                If p_objNFCERelatorio.Dados.Item(intItem).TipoValorParte3 <> "" Then
                    lisDadoPagina.Last.sbAdicionaValorAColuna("TIPOVALOR", p_objNFCERelatorio.Dados.Item(intItem).TipoValorParte3)
                End If

                ' Nonblank amounts are formatted as currency. For the cash-closing report a
                ' formatting failure falls back to the raw text; for any other operation the
                ' exception propagates out of the build.
                If p_objNFCERelatorio.Dados.Item(intItem).Valor.Trim <> "" Then

                    If p_objNFCERelatorio.Cabecalho.Operacao.ToUpper.Trim = "RELATÓRIO DE FECHAMENTO DE CAIXA" Then
                        Try

                            lisDadoPagina.Last.sbAdicionaValorAColuna("VALOR", Globais.fnFormataValorMonetario(p_objNFCERelatorio.Dados.Item(intItem).Valor, True, False))

                        Catch ex As Exception

                            lisDadoPagina.Last.sbAdicionaValorAColuna("VALOR", p_objNFCERelatorio.Dados.Item(intItem).Valor)

                        End Try

                    Else
                        lisDadoPagina.Last.sbAdicionaValorAColuna("VALOR", Globais.fnFormataValorMonetario(p_objNFCERelatorio.Dados.Item(intItem).Valor, True, False))

                    End If
                Else
                    ' A blank amount still adds an empty entry, so VALOR receives one value for
                    ' each item.
                    lisDadoPagina.Last.sbAdicionaValorAColuna("VALOR", "")
                End If


                Dim sngContaQuantidade As Single
                Dim intQuantidadeLinha As Integer

                ' Counts how many 76-character rows the description needs; only TipoValor counts,
                ' not the optional parts. The untrimmed length decides whether to compute, and the
                ' trimmed length feeds the division.
                If p_objNFCERelatorio.Dados.Item(intItem).TipoValor.Length > 76 Then
                    sngContaQuantidade = (p_objNFCERelatorio.Dados.Item(intItem).TipoValor.Trim.Length / 76)
                    ' Assigning the Single to an Integer rounds to nearest, ties to even, so the
                    ' check below adds one whenever rounding went down, giving the ceiling.
                    ' Example: 100 characters give 1.316, rounded to 1, then raised to 2; 120
                    ' characters give 1.579, rounded to 2 and kept.
                    intQuantidadeLinha = sngContaQuantidade
                    If sngContaQuantidade > intQuantidadeLinha Then
                        intQuantidadeLinha = intQuantidadeLinha + 1
                    Else
                        intQuantidadeLinha = intQuantidadeLinha
                    End If
                    intNumeroLinha = intNumeroLinha + intQuantidadeLinha
                Else
                    intNumeroLinha = intNumeroLinha + 1
                End If

            Next

            ' Adds 7 to the last page's count; fnMontaEstrutura scales this by
            ' CONST_AlturaLinhaItem to find where the footer begins.
            intQtdLinhaDados = intNumeroLinha + 7

            Return lisDadoPagina

        Catch ex As Exception
            Throw ex
        End Try

    End Function

End Class
