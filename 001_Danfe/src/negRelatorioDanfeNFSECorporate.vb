' Turns a basDanfeNFSECorporate into a printed or previewed page set, a PDF file, or a separated
' text file; the object is a header (Cabecalho) plus a list of service items (Dados). Printing and
' PDF share one build path. fnMontaImpressao sets an A4-sized portrait page, takes the frame,
' labels and header values from fnMontaEstrutura and the item rows from fnMontaDados, and hands
' the result to NegImprimir. fnMontaDados opens a new page from fnMontaPagina every 11 items and
' fills its five named columns by key. The TXT path skips all layout and writes each item as one
' line.
#Region " Imports "

Imports System.IO
Imports System.Runtime.InteropServices

Imports Impressao
Imports System.Text

#End Region

''' <summary>
''' The two business-object fields are the only state kept between calls. sbImprimir and sbGerarPDF
''' overwrite both on every call and rebuild the whole document from the object they receive;
''' sbGerarTXT touches neither. One instance can serve several notes one after another, but
''' overlapping calls on the same instance would share these fields.
''' </summary>
Public Class negRelatorioDanfeNFSECorporate

#Region " Objetos de negócio "

    ''' <summary>
    ''' Set to the document that fnMontaImpressao builds in sbImprimir and sbGerarPDF, and never
    ''' cleared. After either call it still refers to the last document built, and no other member
    ''' reads it back.
    ''' </summary>
    Private objImpressao As basImpressao
    ''' <summary>
    ''' A new NegImprimir is stored here at the start of each print or PDF call. It is reset to
    ''' Nothing only after output returns normally; when building or output throws, the reset is
    ''' skipped and the field keeps that call's instance until the next call replaces it.
    ''' </summary>
    Private objNegImpressao As NegImprimir

#End Region

#Region " Constantes "

    ''' <summary>
    ''' Item rows per printed page. fnMontaDados compares its row counter with this value before
    ''' adding each item, so with 11 the items at indexes 0 to 10 land on page 1 and 11 to 21 on
    ''' page 2. Changing it does not move the fixed table frame in fnMontaEstrutura, which stays
    ''' between y 100 and y 236.
    ''' </summary>
    Private Const CONST_IntQtdLinhas As Integer = 11
    ''' <summary>
    ''' Both borders are 0, so every offset added to them in fnMontaEstrutura and fnMontaPagina is
    ''' an absolute page position: CONST_BordaEsquerda + 151 is x 151, and CONST_BordaSuperior +
    ''' 102.5 is y 102.5. fnMontaImpressao also passes both values to the page configuration.
    ''' </summary>
    Private Const CONST_BordaEsquerda As Single = 0
    ''' <summary>
    ''' The drawing calls add this constant and CONST_BordaEsquerda to x and y positions alike. With
    ''' both at 0, the choice of constant has no effect on where anything lands.
    ''' </summary>
    Private Const CONST_BordaSuperior As Single = 0

#End Region

    ''' <summary>
    ''' Imprime NFSE Corporate
    ''' </summary>
    Public Sub sbImprimir(ByVal p_objDanfeNFSECorporate As basDanfeNFSECorporate, _
                          ByVal p_blnVisualizar As Boolean)
        ' The order is fixed: create the printer object, assemble the whole document, and only
        ' then pass it to NegImprimir.sbImprimir. A failure while assembling, such as an item
        ' quantity that CInt cannot convert, therefore means nothing is sent for printing.
        Try
            ' A fresh NegImprimir for each call, rather than one kept from an earlier print or PDF
            ' export.
            objNegImpressao = New NegImprimir

            ' Formata impressão
            objImpressao = fnMontaImpressao(p_objDanfeNFSECorporate, p_blnVisualizar)
            ' fnMontaImpressao has already copied p_blnVisualizar into Configuracao.Preview, so
            ' this call receives only the finished basImpressao and no separate preview flag.
            objNegImpressao.sbImprimir(objImpressao)

            ' Releasing the reference is reached only when printing returns normally; the document
            ' in objImpressao is kept either way.
            objNegImpressao = Nothing

        Catch ex As Exception

            ' Every failure in this method leaves through this rethrow to the caller, whether it
            ' comes from building the layout, converting item values or printing. The method has
            ' no fallback output.
            Throw ex

        End Try
    End Sub

    ''' <summary>
    ''' Gera PDF
    ''' </summary>        
    Public Sub sbGerarPDF(ByVal p_objDanfeNFSECorporate As basDanfeNFSECorporate, _
                          ByVal p_strCaminho As String)
        ' Same build as sbImprimir, but preview is forced off and the finished document goes to a
        ' file instead of a printer.
        Try
            objNegImpressao = New NegImprimir

            ' Formata impressão
            objImpressao = fnMontaImpressao(p_objDanfeNFSECorporate, False)
            ' p_strCaminho goes unchanged to NegImprimir.sbImprimirPdf. This class neither checks
            ' the folder nor chooses a file name or extension.
            objNegImpressao.sbImprimirPdf(objImpressao, p_strCaminho)

            ' Cleared only on success, as in sbImprimir; on an exception the previous line's
            ' instance stays in the field.
            objNegImpressao = Nothing

        Catch ex As Exception

            ' Errors from building the layout or writing the PDF reach the caller with their type
            ' unchanged.
            Throw ex

        End Try
    End Sub

    ''' <summary>
    ''' Gera TXT
    ''' </summary>        
    Public Sub sbGerarTXT(ByVal p_objDanfeNFSECorporate As basDanfeNFSECorporate, _
                          ByVal p_strCaminho As String, _
                          ByVal p_chrSeparador As Char)
        ' Exports item rows only. None of the Cabecalho header fields are written and no print
        ' objects are created, so neither field of this class is touched.
        Try

            ' Opens p_strCaminho with append False, so an existing file is truncated and
            ' rewritten. Encoding.Unicode writes UTF-16 little-endian text with a byte order mark
            ' at the start. The Using block disposes the writer even when a write throws, before
            ' the Catch rethrows.
            Using objWriter As New StreamWriter(p_strCaminho, False, System.Text.Encoding.Unicode)

            Dim StrLinha As String

            ' Mostra as colunas
            StrLinha = "strSTServico" + p_chrSeparador + _
                       "strDescricaoServico" + p_chrSeparador + _
                       "strQuantidadeServico" + p_chrSeparador + _
                       "strValorUnitarioServico" + p_chrSeparador + _
                       "strValorTotalServico"


            ' The titles are the item property names, in the same order as the fields joined in
            ' the loop; adding or reordering a field needs the same change in both places, or
            ' titles end up over the wrong values. This line is written first, so an empty Dados
            ' list still yields a file with this one line.
            objWriter.WriteLine(StrLinha)

            ' Unlike fnMontaDados, every item is written: there is no 11-row paging and no
            ' blanking when quantity or total is zero. Values are never passed through CInt, so a
            ' non-numeric quantity does not stop the export.
            For intCont As Integer = 0 To p_objDanfeNFSECorporate.Dados.Count - 1

                ' Fields are joined raw with p_chrSeparador and no quoting, so an item text that
                ' itself contains the separator yields more fields on that line than the header
                ' has. With ';', code 01, description Consultoria, quantity 2, unit 50,00 and
                ' total 100,00 give 01;Consultoria;2;50,00;100,00. A field that is Nothing adds
                ' empty text.
                StrLinha = p_objDanfeNFSECorporate.Dados(intCont).strSTServico + p_chrSeparador

                StrLinha += p_objDanfeNFSECorporate.Dados(intCont).strDescricaoServico + p_chrSeparador

                StrLinha += p_objDanfeNFSECorporate.Dados(intCont).strQuantidadeServico + p_chrSeparador

                StrLinha += p_objDanfeNFSECorporate.Dados(intCont).strValorUnitarioServico + p_chrSeparador

                ' The last field gets no trailing separator, so each line has four separators for
                ' five fields, the same count as the header line.
                StrLinha += p_objDanfeNFSECorporate.Dados(intCont).strValorTotalServico
                ' One WriteLine per item ends each line with the writer's default line terminator,
                ' the same one used for the header.
                objWriter.WriteLine(StrLinha)

            Next

            objWriter.Close()
            End Using

        Catch ex As Exception

            ' The file is created or truncated when the writer opens. A failure after that leaves
            ' a shortened file on disk, not the earlier content.
            Throw ex

        End Try
    End Sub

    ''' <summary>
    ''' Monta impressão de NFSE Corporate
    ''' </summary>
    Private Function fnMontaImpressao(ByVal p_objDanfeNFSECorporate As basDanfeNFSECorporate, _
                                      p_blnVisualizar As Boolean) As Impressao.basImpressao
        ' Gathers everything NegImprimir needs into one basImpressao: page configuration, the
        ' fixed structure and the per-page item data. Both print and PDF go through here, so a
        ' setting changed here affects both outputs.
        Try
            ' Configuracao, Estrutura and Dados all hang off this one object, and it is the only
            ' thing the printer object receives.
            Dim objRetorno As New Impressao.basImpressao()

            With objRetorno.Configuracao
                ' sbGerarPDF always passes False here, while sbImprimir passes its own
                ' p_blnVisualizar; ExibeDialogo is set to True in both cases.
                .Preview = p_blnVisualizar
                .ExibeDialogo = True
                ' Portrait, with height 297 and width 210, the A4 proportions. The frame lines
                ' drawn later reach x 200 and y 264, and the lowest text sits at y 292.
                .Orientacao = basConfiguracao.enmOrientacao.Retrato
                With .Tamanho
                    .Altura = 297
                    .Largura = 210
                End With
                ' The same zero margins that every drawing offset is added to.
                .BordaEsquerda = CONST_BordaEsquerda
                .BordaSuperior = CONST_BordaSuperior
            End With

            ' Neither part depends on the other. Estrutura holds the frame, fixed labels and
            ' Cabecalho values; Dados holds the item rows split into pages of CONST_IntQtdLinhas.
            objRetorno.Estrutura = fnMontaEstrutura(p_objDanfeNFSECorporate)
            objRetorno.Dados = fnMontaDados(p_objDanfeNFSECorporate)

            Return objRetorno

        Catch ex As Exception

            ' Exceptions from fnMontaEstrutura or fnMontaDados pass through here to sbImprimir or
            ' sbGerarPDF, which rethrow them again.
            Throw ex

        End Try

    End Function

    ''' <summary>
    ''' Monta estrutura da impressão de NFSE Corporate
    ''' </summary>
    Private Function fnMontaEstrutura(ByVal p_objDanfeNFSECorporate As basDanfeNFSECorporate) As Impressao.basEstrutura

        Try

            ' Adds, in order, one image, one rectangle, the frame lines, the fixed labels and the
            ' Cabecalho values. Each text takes two steps: sbAdicionaTexto, then
            ' Textos.Last.sbAdicionaValor. The value always attaches to the text just created, so
            ' inserting another sbAdicionaTexto between a pair would move the value onto the wrong
            ' text.
            Dim objEstrutura As New Impressao.basEstrutura

            ' The logo location is a hard-coded absolute path on the local disk, not taken from
            ' the note or from a setting.
            objEstrutura.sbAdicionaImagem("C:\Sistema\Imagem\logo_nfse.png", 25, 33, 11, 11, 100, False)

            ''tarja no topo
            objEstrutura.sbAdicionaRetangulo(Color.Black, _
                                             CONST_BordaSuperior, _
                                             CONST_BordaEsquerda + 280, _
                                             CONST_BordaEsquerda + 190, _
                                             10, _
                                             10)

            'borda principal local linha inferior direita
            objEstrutura.sbAdicionaLinha(Color.Black, _
                                         CONST_BordaEsquerda, _
                                         CONST_BordaSuperior + 10, _
                                         CONST_BordaEsquerda + 40, _
                                         CONST_BordaEsquerda + 200, _
                                         CONST_BordaSuperior + 40)

            ' In each sbAdicionaLinha call the first coordinate is the zero CONST_BordaEsquerda,
            ' and the next four give the two end points. Here both x values are 150, so this is
            ' the vertical divider from y 10 to y 40 that splits off the right-hand header box for
            ' number, emission date/time and verification code.
            objEstrutura.sbAdicionaLinha(Color.Black, _
                                        CONST_BordaEsquerda, _
                                        CONST_BordaSuperior + 150, _
                                        CONST_BordaSuperior + 10, _
                                        CONST_BordaEsquerda + 150, _
                                        CONST_BordaSuperior + 40)

            ' Horizontal line at y 20 from x 150 to x 200. Together with the line at y 30 below,
            ' it splits the right box into three 10-unit rows: 10 to 20, 20 to 30 and 30 to 40.
            objEstrutura.sbAdicionaLinha(Color.Black, _
                                        CONST_BordaEsquerda, _
                                        CONST_BordaSuperior + 150, _
                                        CONST_BordaSuperior + 20, _
                                        CONST_BordaEsquerda + 200, _
                                        CONST_BordaSuperior + 20)

            ' Third row boundary, at y 30. Each of the three rows gets a centered label 2 units
            ' below its top (y 12, 22, 32) and a left-aligned value 7 units below it (y 17, 27,
            ' 37).
            objEstrutura.sbAdicionaLinha(Color.Black, _
                                       CONST_BordaEsquerda, _
                                       CONST_BordaSuperior + 150, _
                                       CONST_BordaSuperior + 30, _
                                       CONST_BordaEsquerda + 200, _
                                       CONST_BordaSuperior + 30)

            ' Full-width line at y 70, x 10 to 200. It separates the provider block, whose title
            ' is at y 42.5, from the recipient block, whose title is at y 72.5.
            objEstrutura.sbAdicionaLinha(Color.Black, _
                                        CONST_BordaEsquerda, _
                                        CONST_BordaSuperior + 10, _
                                        CONST_BordaSuperior + 70, _
                                        CONST_BordaEsquerda + 200, _
                                        CONST_BordaSuperior + 70)

            ' Line at y 100. It closes the recipient area and forms the top of the item table; the
            ' four item-column dividers start at this same y 100 and all end at y 236.
            objEstrutura.sbAdicionaLinha(Color.Black, _
                                        CONST_BordaEsquerda, _
                                        CONST_BordaSuperior + 10, _
                                        CONST_BordaSuperior + 100, _
                                        CONST_BordaEsquerda + 200, _
                                        CONST_BordaSuperior + 100)

            ' Line at y 95, 5 units above the y-100 line. The band from 95 to 100 holds the bold
            ' services title at y 97.5, its midpoint.
            objEstrutura.sbAdicionaLinha(Color.Black, _
                                        CONST_BordaEsquerda, _
                                        CONST_BordaSuperior + 10, _
                                        CONST_BordaSuperior + 95, _
                                        CONST_BordaEsquerda + 200, _
                                        CONST_BordaSuperior + 95)

            ''linha dupla inferior
            objEstrutura.sbAdicionaLinha(Color.Black, _
                                         CONST_BordaEsquerda, _
                                         CONST_BordaSuperior + 10, _
                                         CONST_BordaSuperior + 236, _
                                         CONST_BordaEsquerda + 200, _
                                         CONST_BordaSuperior + 236)

            ' Line at y 246. The band from 236 to 246 is the tax row, with labels at y 238 and
            ' values at y 243, split by vertical dividers at x 41, 72, 103, 135 and 168.
            objEstrutura.sbAdicionaLinha(Color.Black, _
                                        CONST_BordaEsquerda, _
                                        CONST_BordaSuperior + 10, _
                                        CONST_BordaSuperior + 246, _
                                        CONST_BordaEsquerda + 200, _
                                        CONST_BordaSuperior + 246)

            ' Line at y 254. The band from 246 to 254 above it has no dividers and holds the
            ' note-total label and value at its middle, y 250.
            objEstrutura.sbAdicionaLinha(Color.Black, _
                                         CONST_BordaEsquerda, _
                                         CONST_BordaSuperior + 10, _
                                         CONST_BordaSuperior + 254, _
                                         CONST_BordaEsquerda + 200, _
                                         CONST_BordaSuperior + 254)

            ' Line at y 264, the bottom of the totals band from 254 to 264 (labels at y 256,
            ' values at y 261). No line in this method is drawn below y 264; the other-information
            ' block from y 266.5 to y 292 is text only.
            objEstrutura.sbAdicionaLinha(Color.Black, _
                                        CONST_BordaEsquerda, _
                                        CONST_BordaSuperior + 10, _
                                        CONST_BordaSuperior + 264, _
                                        CONST_BordaEsquerda + 200, _
                                        CONST_BordaSuperior + 264)

            ' Coluna ITEM
            objEstrutura.sbAdicionaLinha(Color.Black, _
                                         CONST_BordaEsquerda, _
                                         CONST_BordaSuperior + 28, _
                                         CONST_BordaSuperior + 100, _
                                         CONST_BordaEsquerda + 28, _
                                         CONST_BordaSuperior + 236)

            ' Coluna Descrição
            objEstrutura.sbAdicionaLinha(Color.Black, _
                                         CONST_BordaEsquerda, _
                                         CONST_BordaSuperior + 140, _
                                         CONST_BordaSuperior + 100, _
                                         CONST_BordaEsquerda + 140, _
                                         CONST_BordaSuperior + 236)

            ' Coluna Quantidade
            objEstrutura.sbAdicionaLinha(Color.Black, _
                                         CONST_BordaEsquerda, _
                                         CONST_BordaSuperior + 154, _
                                         CONST_BordaSuperior + 100, _
                                         CONST_BordaEsquerda + 154, _
                                         CONST_BordaSuperior + 236)

            ' Coluna Unitário R$
            objEstrutura.sbAdicionaLinha(Color.Black, _
                                         CONST_BordaEsquerda, _
                                         CONST_BordaSuperior + 176, _
                                         CONST_BordaSuperior + 100, _
                                         CONST_BordaEsquerda + 176, _
                                         CONST_BordaSuperior + 236)

            ' Divisões dos impostos
            objEstrutura.sbAdicionaLinha(Color.Black, _
                                         CONST_BordaEsquerda, _
                                         CONST_BordaSuperior + 41, _
                                         CONST_BordaSuperior + 236, _
                                         CONST_BordaEsquerda + 41, _
                                         CONST_BordaSuperior + 246)

            ' Tax-row divider at x 72, from y 236 to 246. The six tax labels are left-aligned at x
            ' 27, 56, 87, 119, 152 and 184. Each value is left-aligned at the same x, 5 units
            ' lower, so a value always starts directly under its label.
            objEstrutura.sbAdicionaLinha(Color.Black, _
                                         CONST_BordaEsquerda, _
                                         CONST_BordaSuperior + 72, _
                                         CONST_BordaSuperior + 236, _
                                         CONST_BordaEsquerda + 72, _
                                         CONST_BordaSuperior + 246)

            objEstrutura.sbAdicionaLinha(Color.Black, _
                                         CONST_BordaEsquerda, _
                                         CONST_BordaSuperior + 103, _
                                         CONST_BordaSuperior + 236, _
                                         CONST_BordaEsquerda + 103, _
                                         CONST_BordaSuperior + 246)

            objEstrutura.sbAdicionaLinha(Color.Black, _
                                         CONST_BordaEsquerda, _
                                         CONST_BordaSuperior + 135, _
                                         CONST_BordaSuperior + 236, _
                                         CONST_BordaEsquerda + 135, _
                                         CONST_BordaSuperior + 246)

            ' Last tax divider, at x 168. The final cell runs from x 168 to the frame at x 200 and
            ' holds the CSLL label and value at x 184.
            objEstrutura.sbAdicionaLinha(Color.Black, _
                                         CONST_BordaEsquerda, _
                                         CONST_BordaSuperior + 168, _
                                         CONST_BordaSuperior + 236, _
                                         CONST_BordaEsquerda + 168, _
                                         CONST_BordaSuperior + 246)

            ' Divisões dos totais
            objEstrutura.sbAdicionaLinha(Color.Black, _
                                         CONST_BordaEsquerda, _
                                         CONST_BordaSuperior + 103, _
                                         CONST_BordaSuperior + 254, _
                                         CONST_BordaEsquerda + 103, _
                                         CONST_BordaSuperior + 264)

            ' Totals divider at x 57, between the ones at x 103 and x 154. Each totals value is
            ' right-aligned just left of the next divider or frame: 55 before 57, 101 before 103,
            ' 153 before 154, and 198 before the frame at 200.
            objEstrutura.sbAdicionaLinha(Color.Black, _
                                         CONST_BordaEsquerda, _
                                         CONST_BordaSuperior + 57, _
                                         CONST_BordaSuperior + 254, _
                                         CONST_BordaEsquerda + 57, _
                                         CONST_BordaSuperior + 264)

            ' Third totals divider, at x 154, giving four cells: 10 to 57, 57 to 103, 103 to 154
            ' and 154 to 200.
            objEstrutura.sbAdicionaLinha(Color.Black, _
                                         CONST_BordaEsquerda, _
                                         CONST_BordaSuperior + 154, _
                                         CONST_BordaSuperior + 254, _
                                         CONST_BordaEsquerda + 154, _
                                         CONST_BordaSuperior + 264)

            'TEXTOS do segundo quadro 
            objEstrutura.sbAdicionaTexto(Color.Black, _
                                         "ARIAL", _
                                         8, _
                                         CONST_BordaEsquerda + 151, _
                                         CONST_BordaSuperior + 12, _
                                         FontStyle.Regular, _
                                         0, _
                                         0, _
                                          Impressao.basAlinhamento.enmAlinVertical.Centro, _
                                          Impressao.basAlinhamento.enmAlinHorizontal.Centro, _
                                          0, _
                                          False, _
                                          0 _
                                         )
            ' Right-box labels use 8-point regular text centered at x 151. Their values are added
            ' later from Cabecalho in bold, left-aligned at x 175, so a longer value grows toward
            ' the right frame instead of back toward the label.
            objEstrutura.Textos.Last.sbAdicionaValor("Número da Nota")

            'TEXTOS do segundo quadro 
            objEstrutura.sbAdicionaTexto(Color.Black, _
                                         "ARIAL", _
                                         8, _
                                         CONST_BordaEsquerda + 151, _
                                         CONST_BordaSuperior + 22, _
                                         FontStyle.Regular, _
                                         0, _
                                         0, _
                                          Impressao.basAlinhamento.enmAlinVertical.Centro, _
                                          Impressao.basAlinhamento.enmAlinHorizontal.Centro, _
                                          0, _
                                          False, _
                                          0 _
                                         )
            ' The value for this row, Cabecalho.strDataEmissao, is placed at y 27, 5 units under
            ' this label.
            objEstrutura.Textos.Last.sbAdicionaValor("Data e Hora de Emissão")

            'TEXTOS do segundo quadro 
            objEstrutura.sbAdicionaTexto(Color.Black, _
                                        "ARIAL", _
                                        8, _
                                        CONST_BordaEsquerda + 151, _
                                        CONST_BordaSuperior + 32, _
                                        FontStyle.Regular, _
                                        0, _
                                        0, _
                                         Impressao.basAlinhamento.enmAlinVertical.Centro, _
                                         Impressao.basAlinhamento.enmAlinHorizontal.Centro, _
                                         0, _
                                         False, _
                                         0 _
                                        )
            ' The value placed under this label at y 37 is Cabecalho.strProtocolo.
            objEstrutura.Textos.Last.sbAdicionaValor("Código de Verificação")

            'TEXTOS do primeira linha primeiro quadro a esquerda
            objEstrutura.sbAdicionaTexto(Color.Black, _
                                         "ARIAL", _
                                         9, _
                                         CONST_BordaEsquerda + 11, _
                                         CONST_BordaSuperior + 102.5, _
                                         FontStyle.Bold, _
                                         0, _
                                         0, _
                                         Impressao.basAlinhamento.enmAlinVertical.Centro, _
                                         Impressao.basAlinhamento.enmAlinHorizontal.Centro, _
                                         0, _
                                         False, _
                                         0 _
                                        )
            ' Sits at x 11 in the y-102.5 column-header row, alongside Item, Qtde., Unitário R$
            ' and Total R$. All five are 9-point bold and centered.
            objEstrutura.Textos.Last.sbAdicionaValor("Tributável")

            'TEXTOS do segunda linha primeiro quadro a esquerda
            objEstrutura.sbAdicionaTexto(Color.Black, _
                                        "ARIAL", _
                                        9, _
                                        CONST_BordaEsquerda + 100, _
                                        CONST_BordaSuperior + 42.5, _
                                        FontStyle.Bold, _
                                        0, _
                                        0, _
                                        Impressao.basAlinhamento.enmAlinVertical.Centro, _
                                        Impressao.basAlinhamento.enmAlinHorizontal.Esquerda, _
                                        0, _
                                        False, _
                                        0 _
                                       )
            ' Section titles all start at x 100, left-aligned, 9-point bold, each 2.5 units below
            ' the line that opens its block: this one at 42.5 under y 40, the recipient title at
            ' 72.5 under 70, the services title at 97.5 under 95, and the information title at
            ' 266.5 under 264.
            objEstrutura.Textos.Last.sbAdicionaValor("PRESTADOR DE SERVIÇOS")

            'TEXTOS do terceira linha primeiro quadro a esquerda
            objEstrutura.sbAdicionaTexto(Color.Black, _
                                        "ARIAL", _
                                        9, _
                                        CONST_BordaEsquerda + 100, _
                                        CONST_BordaSuperior + 72.5, _
                                        FontStyle.Bold, _
                                        0, _
                                        0, _
                                        Impressao.basAlinhamento.enmAlinVertical.Centro, _
                                        Impressao.basAlinhamento.enmAlinHorizontal.Esquerda, _
                                        0, _
                                        False, _
                                        0 _
                                       )
            ' Recipient section title, 2.5 units below the y-70 line that separates it from the
            ' provider block.
            objEstrutura.Textos.Last.sbAdicionaValor("TOMARDOR DE SERVIÇOS")

            'TEXTOS do quarta linha primeiro quadro a esquerda
            objEstrutura.sbAdicionaTexto(Color.Black, _
                                        "ARIAL", _
                                        9, _
                                        CONST_BordaEsquerda + 100, _
                                        CONST_BordaSuperior + 97.5, _
                                        FontStyle.Bold, _
                                        0, _
                                        0, _
                                        Impressao.basAlinhamento.enmAlinVertical.Centro, _
                                        Impressao.basAlinhamento.enmAlinHorizontal.Esquerda, _
                                        0, _
                                        False, _
                                        0 _
                                       )
            objEstrutura.Textos.Last.sbAdicionaValor("DESCRIMINAÇÃO DOS SERVIÇOS")

            'TEXTOS do primeira coluna do primeiro texto
            objEstrutura.sbAdicionaTexto(Color.Black, _
                                        "ARIAL", _
                                        8, _
                                        CONST_BordaEsquerda + 15, _
                                        CONST_BordaSuperior + 48, _
                                        FontStyle.Regular, _
                                        0, _
                                        0, _
                                        Impressao.basAlinhamento.enmAlinVertical.Centro, _
                                        Impressao.basAlinhamento.enmAlinHorizontal.Centro, _
                                        0, _
                                        False, _
                                        0 _
                                       )
            ' Provider labels in the first column sit at x 15, on rows y 48, 54 and 60 plus one at
            ' y 66 added further down, 6 units apart. Their bold values share those rows but start
            ' further right, at x 43, 32, 30 and 30.
            objEstrutura.Textos.Last.sbAdicionaValor("Nome/Razão Social:")

            objEstrutura.sbAdicionaTexto(Color.Black, _
                                       "ARIAL", _
                                       8, _
                                       CONST_BordaEsquerda + 15, _
                                       CONST_BordaSuperior + 54, _
                                       FontStyle.Regular, _
                                       0, _
                                       0, _
                                       Impressao.basAlinhamento.enmAlinVertical.Centro, _
                                       Impressao.basAlinhamento.enmAlinHorizontal.Centro, _
                                       0, _
                                       False, _
                                       0 _
                                      )
            ' Its value, Cabecalho.strCPFCNPJEmitente, is placed at x 32 on this same y 54.
            objEstrutura.Textos.Last.sbAdicionaValor("CPF/CNPJ:")

            objEstrutura.sbAdicionaTexto(Color.Black, _
                                      "ARIAL", _
                                      8, _
                                      CONST_BordaEsquerda + 15, _
                                      CONST_BordaSuperior + 60, _
                                      FontStyle.Regular, _
                                      0, _
                                      0, _
                                      Impressao.basAlinhamento.enmAlinVertical.Centro, _
                                      Impressao.basAlinhamento.enmAlinHorizontal.Centro, _
                                      0, _
                                      False, _
                                      0 _
                                     )
            ' Its value, Cabecalho.strEndereco, is placed at x 30 on y 60.
            objEstrutura.Textos.Last.sbAdicionaValor("Endereço:")

            objEstrutura.sbAdicionaTexto(Color.Black, _
                                      "ARIAL", _
                                      8, _
                                      CONST_BordaEsquerda + 30, _
                                      CONST_BordaSuperior + 66, _
                                      FontStyle.Bold, _
                                      0, _
                                      0, _
                                      Impressao.basAlinhamento.enmAlinVertical.Centro, _
                                      Impressao.basAlinhamento.enmAlinHorizontal.Centro, _
                                      0, _
                                      False, _
                                      0 _
                                     )
            ' The provider's municipality is a fixed literal here, not a Cabecalho field. It is
            ' the only provider value not taken from the note, and its label is added further down
            ' at x 15 on this same y 66.
            objEstrutura.Textos.Last.sbAdicionaValor("MACEIO")

            'TEXTOS do primeira coluna do segundo texto
            objEstrutura.sbAdicionaTexto(Color.Black, _
                                        "ARIAL", _
                                        8, _
                                        CONST_BordaEsquerda + 110, _
                                        CONST_BordaSuperior + 54, _
                                        FontStyle.Regular, _
                                        0, _
                                        0, _
                                        Impressao.basAlinhamento.enmAlinVertical.Centro, _
                                        Impressao.basAlinhamento.enmAlinHorizontal.Centro, _
                                        0, _
                                        False, _
                                        0 _
                                       )
            ' Second provider label column, at x 110, with rows at y 54 (registration) and y 66
            ' (state). The values go on the same rows at x 137 and x 116.
            objEstrutura.Textos.Last.sbAdicionaValor("Inscrição Municipal:")

            objEstrutura.sbAdicionaTexto(Color.Black, _
                     "ARIAL", _
                     8, _
                     CONST_BordaEsquerda + 110, _
                     CONST_BordaSuperior + 66, _
                     FontStyle.Regular, _
                     0, _
                     0, _
                     Impressao.basAlinhamento.enmAlinVertical.Centro, _
                     Impressao.basAlinhamento.enmAlinHorizontal.Centro, _
                     0, _
                     False, _
                     0 _
                    )
            ' Its value, Cabecalho.strUF, is placed at x 116 on y 66.
            objEstrutura.Textos.Last.sbAdicionaValor("UF:")

            'TEXTOS da segunda coluna do primeira linha
            objEstrutura.sbAdicionaTexto(Color.Black, _
                                       "ARIAL", _
                                       8, _
                                       CONST_BordaEsquerda + 135, _
                                       CONST_BordaSuperior + 48, _
                                       FontStyle.Regular, _
                                       0, _
                                       0, _
                                       Impressao.basAlinhamento.enmAlinVertical.Centro, _
                                       Impressao.basAlinhamento.enmAlinHorizontal.Centro, _
                                       0, _
                                       False, _
                                       0 _
                                      )
            ' Third provider label column, at x 135: phone on y 48 and e-mail on y 66. The phone
            ' value goes at x 142 and the e-mail value at x 145.
            objEstrutura.Textos.Last.sbAdicionaValor("Tel.:")

            objEstrutura.sbAdicionaTexto(Color.Black, _
                                     "ARIAL", _
                                     8, _
                                     CONST_BordaEsquerda + 135, _
                                     CONST_BordaSuperior + 66, _
                                     FontStyle.Regular, _
                                     0, _
                                     0, _
                                     Impressao.basAlinhamento.enmAlinVertical.Centro, _
                                     Impressao.basAlinhamento.enmAlinHorizontal.Centro, _
                                     0, _
                                     False, _
                                     0 _
                                    )
            ' Its value, Cabecalho.strEmailEmpresa, is placed at x 145 on y 66.
            objEstrutura.Textos.Last.sbAdicionaValor("E-mail:")

            'TEXTOS do segunda coluna do segunda linha
            objEstrutura.sbAdicionaTexto(Color.Black, _
                                       "ARIAL", _
                                       8, _
                                       CONST_BordaEsquerda + 110, _
                                       CONST_BordaSuperior + 92, _
                                       FontStyle.Regular, _
                                       0, _
                                       0, _
                                       Impressao.basAlinhamento.enmAlinVertical.Centro, _
                                       Impressao.basAlinhamento.enmAlinHorizontal.Centro, _
                                       0, _
                                       False, _
                                       0 _
                                      )
            ' The recipient block reuses the provider's label columns at x 110 and x 135: state on
            ' y 92, phone on y 77, e-mail on y 92. The Destinatario values are placed at x 116,
            ' 142 and 145 on the same rows.
            objEstrutura.Textos.Last.sbAdicionaValor("UF:")

            objEstrutura.sbAdicionaTexto(Color.Black, _
                                    "ARIAL", _
                                    8, _
                                    CONST_BordaEsquerda + 135, _
                                    CONST_BordaSuperior + 77, _
                                    FontStyle.Regular, _
                                    0, _
                                    0, _
                                    Impressao.basAlinhamento.enmAlinVertical.Centro, _
                                    Impressao.basAlinhamento.enmAlinHorizontal.Centro, _
                                    0, _
                                    False, _
                                    0 _
                                   )
            ' Its value, Cabecalho.strFoneFaxDestinatario, is placed at x 142 on y 77.
            objEstrutura.Textos.Last.sbAdicionaValor("Tel.:")

            objEstrutura.sbAdicionaTexto(Color.Black, _
                                 "ARIAL", _
                                 8, _
                                 CONST_BordaEsquerda + 135, _
                                 CONST_BordaSuperior + 92, _
                                 FontStyle.Regular, _
                                 0, _
                                 0, _
                                 Impressao.basAlinhamento.enmAlinVertical.Centro, _
                                 Impressao.basAlinhamento.enmAlinHorizontal.Centro, _
                                 0, _
                                 False, _
                                 0 _
                                )
            ' Its value, Cabecalho.strEmailDestinatario, is placed at x 145 on y 92.
            objEstrutura.Textos.Last.sbAdicionaValor("E-mail:")

            'TEXTOS da primeira coluna da terceira linha
            objEstrutura.sbAdicionaTexto(Color.Black, _
                                      "ARIAL", _
                                      8, _
                                      CONST_BordaEsquerda + 15, _
                                      CONST_BordaSuperior + 77, _
                                      FontStyle.Regular, _
                                      0, _
                                      0, _
                                      Impressao.basAlinhamento.enmAlinVertical.Centro, _
                                      Impressao.basAlinhamento.enmAlinHorizontal.Centro, _
                                      0, _
                                      False, _
                                      0 _
                                     )
            ' The recipient's left label column at x 15 uses rows at y 77, 82.5, 87 and 92. These
            ' are closer together than the provider's 6-unit rows, since the block only spans y 70
            ' to y 95.
            objEstrutura.Textos.Last.sbAdicionaValor("Nome/Razão Social:")

            objEstrutura.sbAdicionaTexto(Color.Black, _
                                    "ARIAL", _
                                    8, _
                                    CONST_BordaEsquerda + 15, _
                                    CONST_BordaSuperior + 82.5, _
                                    FontStyle.Regular, _
                                    0, _
                                    0, _
                                    Impressao.basAlinhamento.enmAlinVertical.Centro, _
                                    Impressao.basAlinhamento.enmAlinHorizontal.Centro, _
                                    0, _
                                    False, _
                                    0 _
                                   )
            ' Its value, Cabecalho.strCPFCNPJDestinatario, is placed at x 32 on y 82.5.
            objEstrutura.Textos.Last.sbAdicionaValor("CPF/CNPJ:")

            objEstrutura.sbAdicionaTexto(Color.Black, _
                   "ARIAL", _
                   8, _
                   CONST_BordaEsquerda + 15, _
                   CONST_BordaSuperior + 92, _
                   FontStyle.Regular, _
                   0, _
                   0, _
                   Impressao.basAlinhamento.enmAlinVertical.Centro, _
                   Impressao.basAlinhamento.enmAlinHorizontal.Centro, _
                   0, _
                   False, _
                   0 _
                  )
            ' Added before the y-87 address label but placed below it, at y 92. Its value,
            ' Cabecalho.strMunicipioDestinatario, is placed at x 30 on the same row.
            objEstrutura.Textos.Last.sbAdicionaValor("Município:")

            objEstrutura.sbAdicionaTexto(Color.Black, _
                "ARIAL", _
                8, _
                CONST_BordaEsquerda + 15, _
                CONST_BordaSuperior + 87, _
                FontStyle.Regular, _
                0, _
                0, _
                Impressao.basAlinhamento.enmAlinVertical.Centro, _
                Impressao.basAlinhamento.enmAlinHorizontal.Centro, _
                0, _
                False, _
                0 _
               )
            ' Its value, Cabecalho.strEnderecoDestinatario, is placed at x 30 on y 87.
            objEstrutura.Textos.Last.sbAdicionaValor("Endereço:")

            'TEXTOS a esquerda
            objEstrutura.sbAdicionaTexto(Color.Black, _
                                       "ARIAL", _
                                       9, _
                                       CONST_BordaEsquerda + 30, _
                                       CONST_BordaSuperior + 102.5, _
                                       FontStyle.Bold, _
                                       0, _
                                       0, _
                                       Impressao.basAlinhamento.enmAlinVertical.Centro, _
                                       Impressao.basAlinhamento.enmAlinHorizontal.Centro, _
                                       0, _
                                       False, _
                                       0 _
                                      )

            ' Centered at x 30, 2 units right of the x-28 divider. The item codes below it are
            ' printed left-aligned from x 19, on the other side of that divider.
            objEstrutura.Textos.Last.sbAdicionaValor("Item")

            'TEXTOS do segundo quadro 
            objEstrutura.sbAdicionaTexto(Color.Black, _
                                         "ARIAL", _
                                         9, _
                                         CONST_BordaEsquerda + 141, _
                                         CONST_BordaSuperior + 102.5, _
                                         FontStyle.Bold, _
                                         0, _
                                         0, _
                                          Impressao.basAlinhamento.enmAlinVertical.Centro, _
                                          Impressao.basAlinhamento.enmAlinHorizontal.Centro, _
                                          0, _
                                          False, _
                                          0 _
                                         )
            ' Column headers sit 1 unit right of each divider (141 after 140, 155 after 154, 177
            ' after 176). The item values in fnMontaPagina are right-aligned 1 unit left of the
            ' next divider (153, 175, 199).
            objEstrutura.Textos.Last.sbAdicionaValor("Qtde.")

            'TEXTOS do segundo quadro 
            objEstrutura.sbAdicionaTexto(Color.Black, _
                                         "ARIAL", _
                                         9, _
                                         CONST_BordaEsquerda + 155, _
                                         CONST_BordaSuperior + 102.5, _
                                         FontStyle.Bold, _
                                         0, _
                                         0, _
                                          Impressao.basAlinhamento.enmAlinVertical.Centro, _
                                          Impressao.basAlinhamento.enmAlinHorizontal.Centro, _
                                          0, _
                                          False, _
                                          0 _
                                         )
            objEstrutura.Textos.Last.sbAdicionaValor("Unitário R$")

            'TEXTOS do segundo quadro 
            objEstrutura.sbAdicionaTexto(Color.Black, _
                                         "ARIAL", _
                                         9, _
                                         CONST_BordaEsquerda + 177, _
                                         CONST_BordaSuperior + 102.5, _
                                         FontStyle.Bold, _
                                         0, _
                                         0, _
                                          Impressao.basAlinhamento.enmAlinVertical.Centro, _
                                          Impressao.basAlinhamento.enmAlinHorizontal.Centro, _
                                          0, _
                                          False, _
                                          0 _
                                         )
            objEstrutura.Textos.Last.sbAdicionaValor("Total R$")

            'TEXTOS primeira linha
            objEstrutura.sbAdicionaTexto(Color.Black, _
                           "ARIAL", _
                           9, _
                           CONST_BordaEsquerda + 100, _
                           CONST_BordaSuperior + 266.5, _
                           FontStyle.Bold, _
                           0, _
                           0, _
                           Impressao.basAlinhamento.enmAlinVertical.Centro, _
                           Impressao.basAlinhamento.enmAlinHorizontal.Esquerda, _
                           0, _
                           False, _
                           0 _
                          )
            ' Title of the unframed information block that fills the page below the y-264 line.
            objEstrutura.Textos.Last.sbAdicionaValor("OUTRAS INFORMAÇÕES")

            'TEXTOS segunda linha
            objEstrutura.sbAdicionaTexto(Color.Black, _
                           "ARIAL", _
                           8, _
                           CONST_BordaEsquerda + 11, _
                           CONST_BordaSuperior + 271, _
                           FontStyle.Regular, _
                           0, _
                           0, _
                           Impressao.basAlinhamento.enmAlinVertical.Centro, _
                           Impressao.basAlinhamento.enmAlinHorizontal.Centro, _
                           0, _
                           False, _
                           0 _
                          )
            ' Information block labels: at x 11 on rows y 271, 277, 282 and 286, plus a fixed text
            ' line at y 292; and at x 105 on rows 271, 277 and 286. Their values are added near
            ' the end of this method on the same rows.
            objEstrutura.Textos.Last.sbAdicionaValor("Mês de Competência da Nota Fiscal:")

            objEstrutura.sbAdicionaTexto(Color.Black, _
             "ARIAL", _
             8, _
             CONST_BordaEsquerda + 11, _
             CONST_BordaSuperior + 277, _
             FontStyle.Regular, _
             0, _
             0, _
             Impressao.basAlinhamento.enmAlinVertical.Centro, _
             Impressao.basAlinhamento.enmAlinHorizontal.Centro, _
             0, _
             False, _
             0 _
            )
            ' The value on this row is Cabecalho.strStatus, centered at x 32.
            objEstrutura.Textos.Last.sbAdicionaValor("Recolhimento:")

            objEstrutura.sbAdicionaTexto(Color.Black, _
                                         "ARIAL", _
                                         8, _
                                         CONST_BordaEsquerda + 11, _
                                         CONST_BordaSuperior + 282, _
                                         FontStyle.Regular, _
                                         0, _
                                         0, _
                                         Impressao.basAlinhamento.enmAlinVertical.Centro, _
                                         Impressao.basAlinhamento.enmAlinHorizontal.Centro, _
                                         0, _
                                         False, _
                                         0 _
                                        )
            ' The value on this row is Cabecalho.strNumRPS, centered at x 28.
            objEstrutura.Textos.Last.sbAdicionaValor("RPS/SÉRIE:")

            objEstrutura.sbAdicionaTexto(Color.Black, _
                                    "ARIAL", _
                                    8, _
                                    CONST_BordaEsquerda + 11, _
                                    CONST_BordaSuperior + 286, _
                                    FontStyle.Regular, _
                                    0, _
                                    0, _
                                    Impressao.basAlinhamento.enmAlinVertical.Centro, _
                                    Impressao.basAlinhamento.enmAlinHorizontal.Centro, _
                                    0, _
                                    False, _
                                    0 _
                                   )
            ' The value on this row is Cabecalho.strCNAE, centered at x 22.
            objEstrutura.Textos.Last.sbAdicionaValor("CNAE:")

            objEstrutura.sbAdicionaTexto(Color.Black, _
                          "ARIAL", _
                          8, _
                          CONST_BordaEsquerda + 11, _
                          CONST_BordaSuperior + 292, _
                          FontStyle.Regular, _
                          0, _
                          0, _
                          Impressao.basAlinhamento.enmAlinVertical.Centro, _
                          Impressao.basAlinhamento.enmAlinHorizontal.Centro, _
                          0, _
                          False, _
                          0 _
                         )
            ' A fixed literal at the foot of the page. No part of it comes from the note.
            objEstrutura.Textos.Last.sbAdicionaValor("DANFE Impresso pelo Sistema Modelo   Tel.: (00) 5555-0100 / (00) 5555-0101")

            objEstrutura.sbAdicionaTexto(Color.Black, _
                                         "ARIAL", _
                                         8, _
                                         CONST_BordaEsquerda + 105, _
                                         CONST_BordaSuperior + 271, _
                                         FontStyle.Regular, _
                                         0, _
                                         0, _
                                         Impressao.basAlinhamento.enmAlinVertical.Centro, _
                                         Impressao.basAlinhamento.enmAlinHorizontal.Centro, _
                                         0, _
                                         False, _
                                         0 _
                                        )
            ' The value on this row is Cabecalho.strMunicipio at x 147. The same field is also
            ' printed in 12-point bold at the top of the page.
            objEstrutura.Textos.Last.sbAdicionaValor("Local da Prestação do Serviço:")

            objEstrutura.sbAdicionaTexto(Color.Black, _
                                        "ARIAL", _
                                        8, _
                                        CONST_BordaEsquerda + 105, _
                                        CONST_BordaSuperior + 277, _
                                        FontStyle.Regular, _
                                        0, _
                                        0, _
                                        Impressao.basAlinhamento.enmAlinVertical.Centro, _
                                        Impressao.basAlinhamento.enmAlinHorizontal.Centro, _
                                        0, _
                                        False, _
                                        0 _
                                       )
            ' The value on this row is Cabecalho.strTributacao, centered at x 122.
            objEstrutura.Textos.Last.sbAdicionaValor("Tributação:")

            objEstrutura.sbAdicionaTexto(Color.Black, _
                                       "ARIAL", _
                                       8, _
                                       CONST_BordaEsquerda + 105, _
                                       CONST_BordaSuperior + 286, _
                                       FontStyle.Regular, _
                                       0, _
                                       0, _
                                       Impressao.basAlinhamento.enmAlinVertical.Centro, _
                                       Impressao.basAlinhamento.enmAlinHorizontal.Centro, _
                                       0, _
                                       False, _
                                       0 _
                                      )
            ' The value on this row is Cabecalho.strDescriminacaoDaAtividade, centered at x 145.
            objEstrutura.Textos.Last.sbAdicionaValor("Descriminação da Atividade:")

            objEstrutura.sbAdicionaTexto(Color.Black, _
                                       "ARIAL", _
                                       8, _
                                       CONST_BordaEsquerda + 11, _
                                       CONST_BordaSuperior + 256, _
                                       FontStyle.Regular, _
                                       0, _
                                       0, _
                                       Impressao.basAlinhamento.enmAlinVertical.Centro, _
                                       Impressao.basAlinhamento.enmAlinHorizontal.Centro, _
                                       0, _
                                       False, _
                                       0 _
                                      )
            ' Totals labels run across the band from 254 to 264 at x 11, 58, 104 and 155; the last
            ' three sit one unit right of the dividers at 57, 103 and 154. Values go at y 261,
            ' right-aligned at the end of each cell.
            objEstrutura.Textos.Last.sbAdicionaValor("Valor Total dos Serviços:")

            objEstrutura.sbAdicionaTexto(Color.Black, _
                      "ARIAL", _
                      8, _
                      CONST_BordaEsquerda + 58, _
                      CONST_BordaSuperior + 256, _
                      FontStyle.Regular, _
                      0, _
                      0, _
                      Impressao.basAlinhamento.enmAlinVertical.Centro, _
                      Impressao.basAlinhamento.enmAlinHorizontal.Centro, _
                      0, _
                      False, _
                      0 _
                     )
            ' The value under this label is Cabecalho.strValorTotalServicos, right-aligned at x
            ' 55.
            objEstrutura.Textos.Last.sbAdicionaValor("Base de Cálculo:")

            objEstrutura.sbAdicionaTexto(Color.Black, _
                     "ARIAL", _
                     8, _
                     CONST_BordaEsquerda + 104, _
                     CONST_BordaSuperior + 256, _
                     FontStyle.Regular, _
                     0, _
                     0, _
                     Impressao.basAlinhamento.enmAlinVertical.Centro, _
                     Impressao.basAlinhamento.enmAlinHorizontal.Centro, _
                     0, _
                     False, _
                     0 _
                    )
            ' The value under this label is Cabecalho.strBaseCalculo, right-aligned at x 101.
            objEstrutura.Textos.Last.sbAdicionaValor("Aliquota:")

            objEstrutura.sbAdicionaTexto(Color.Black, _
                    "ARIAL", _
                    8, _
                    CONST_BordaEsquerda + 155, _
                    CONST_BordaSuperior + 256, _
                    FontStyle.Regular, _
                    0, _
                    0, _
                    Impressao.basAlinhamento.enmAlinVertical.Centro, _
                    Impressao.basAlinhamento.enmAlinHorizontal.Centro, _
                    0, _
                    False, _
                    0 _
                   )
            ' The value under this label is Cabecalho.strValorISS, right-aligned at x 198.
            objEstrutura.Textos.Last.sbAdicionaValor("Valor do ISS:")

            objEstrutura.sbAdicionaTexto(Color.Black, _
                    "ARIAL", _
                    8, _
                    CONST_BordaEsquerda + 175, _
                    CONST_BordaSuperior + 27, _
                    FontStyle.Bold, _
                    0, _
                    0, _
                    Impressao.basAlinhamento.enmAlinVertical.Centro, _
                    Impressao.basAlinhamento.enmAlinHorizontal.Esquerda, _
                    0, _
                    False, _
                    0 _
                   )
            ' Cabecalho values start here, and each pair from now on carries one field. They are
            ' not added from the top of the page down: the date at y 27 and the code at y 37 come
            ' before the number at y 17. Only the coordinates decide where each value appears.
            objEstrutura.Textos.Last.sbAdicionaValor(p_objDanfeNFSECorporate.Cabecalho.strDataEmissao)

            objEstrutura.sbAdicionaTexto(Color.Black, _
                    "ARIAL", _
                    8, _
                    CONST_BordaEsquerda + 175, _
                    CONST_BordaSuperior + 37, _
                    FontStyle.Bold, _
                    0, _
                    0, _
                    Impressao.basAlinhamento.enmAlinVertical.Centro, _
                    Impressao.basAlinhamento.enmAlinHorizontal.Esquerda, _
                    0, _
                    False, _
                    0 _
                   )
            ' Goes under the verification label at y 37, 5 units below it, in bold and
            ' left-aligned at x 175.
            objEstrutura.Textos.Last.sbAdicionaValor(p_objDanfeNFSECorporate.Cabecalho.strProtocolo)

            objEstrutura.sbAdicionaTexto(Color.Black, _
                    "ARIAL", _
                    8, _
                    CONST_BordaEsquerda + 175, _
                    CONST_BordaSuperior + 17, _
                    FontStyle.Bold, _
                    0, _
                    0, _
                    Impressao.basAlinhamento.enmAlinVertical.Centro, _
                    Impressao.basAlinhamento.enmAlinHorizontal.Esquerda, _
                    0, _
                    False, _
                    0 _
                   )
            ' Note number on the first right-box row, y 17, between the lines at y 10 and y 20.
            objEstrutura.Textos.Last.sbAdicionaValor(p_objDanfeNFSECorporate.Cabecalho.strNumero)

            objEstrutura.sbAdicionaTexto(Color.Black, _
                    "ARIAL", _
                    8, _
                    CONST_BordaEsquerda + 43, _
                    CONST_BordaSuperior + 48, _
                    FontStyle.Bold, _
                    0, _
                    0, _
                    Impressao.basAlinhamento.enmAlinVertical.Centro, _
                    Impressao.basAlinhamento.enmAlinHorizontal.Centro, _
                    0, _
                    False, _
                    0 _
                   )
            ' Provider values are centered. Their center is fixed, so a long razão social grows
            ' equally to both sides of x 43 instead of only to the right.
            objEstrutura.Textos.Last.sbAdicionaValor(p_objDanfeNFSECorporate.Cabecalho.strRazaoSocial)


            objEstrutura.sbAdicionaTexto(Color.Black, _
                    "ARIAL", _
                    8, _
                    CONST_BordaEsquerda + 32, _
                    CONST_BordaSuperior + 54, _
                    FontStyle.Bold, _
                    0, _
                    0, _
                    Impressao.basAlinhamento.enmAlinVertical.Centro, _
                    Impressao.basAlinhamento.enmAlinHorizontal.Centro, _
                    0, _
                    False, _
                    0 _
                   )
            ' CPF/CNPJ of the emitter, centered at x 32 on the y-54 row of its label.
            objEstrutura.Textos.Last.sbAdicionaValor(p_objDanfeNFSECorporate.Cabecalho.strCPFCNPJEmitente)

            objEstrutura.sbAdicionaTexto(Color.Black, _
                    "ARIAL", _
                    8, _
                    CONST_BordaEsquerda + 137, _
                    CONST_BordaSuperior + 54, _
                    FontStyle.Bold, _
                    0, _
                    0, _
                    Impressao.basAlinhamento.enmAlinVertical.Centro, _
                    Impressao.basAlinhamento.enmAlinHorizontal.Centro, _
                    0, _
                    False, _
                    0 _
                   )
            ' Municipal registration, centered at x 137, to the right of its label at x 110 on the
            ' y-54 row.
            objEstrutura.Textos.Last.sbAdicionaValor(p_objDanfeNFSECorporate.Cabecalho.strInscMunEmitente)

            objEstrutura.sbAdicionaTexto(Color.Black, _
                    "ARIAL", _
                    8, _
                    CONST_BordaEsquerda + 15, _
                    CONST_BordaSuperior + 66, _
                    FontStyle.Regular, _
                    0, _
                    0, _
                    Impressao.basAlinhamento.enmAlinVertical.Centro, _
                    Impressao.basAlinhamento.enmAlinHorizontal.Centro, _
                    0, _
                    False, _
                    0 _
                   )
            ' The provider's municipality label, on the row of the fixed city text added earlier
            ' at x 30, y 66.
            objEstrutura.Textos.Last.sbAdicionaValor("Município:")

            objEstrutura.sbAdicionaTexto(Color.Black, _
                    "ARIAL", _
                    8, _
                    CONST_BordaEsquerda + 142, _
                    CONST_BordaSuperior + 48, _
                    FontStyle.Bold, _
                    0, _
                    0, _
                    Impressao.basAlinhamento.enmAlinVertical.Centro, _
                    Impressao.basAlinhamento.enmAlinHorizontal.Centro, _
                    0, _
                    False, _
                    0 _
                   )
            ' Provider phone, centered at x 142 on the y-48 row of its label at x 135.
            objEstrutura.Textos.Last.sbAdicionaValor(p_objDanfeNFSECorporate.Cabecalho.strTelefone)

            objEstrutura.sbAdicionaTexto(Color.Black, _
                        "ARIAL", _
                        8, _
                        CONST_BordaEsquerda + 30, _
                        CONST_BordaSuperior + 60, _
                        FontStyle.Bold, _
                        0, _
                        0, _
                        Impressao.basAlinhamento.enmAlinVertical.Centro, _
                        Impressao.basAlinhamento.enmAlinHorizontal.Centro, _
                        0, _
                        False, _
                        0 _
                       )
            ' Provider address, centered at x 30 on the y-60 row of its label.
            objEstrutura.Textos.Last.sbAdicionaValor(p_objDanfeNFSECorporate.Cabecalho.strEndereco)

            objEstrutura.sbAdicionaTexto(Color.Black, _
                           "ARIAL", _
                           8, _
                           CONST_BordaEsquerda + 116, _
                           CONST_BordaSuperior + 66, _
                           FontStyle.Bold, _
                           0, _
                           0, _
                           Impressao.basAlinhamento.enmAlinVertical.Centro, _
                           Impressao.basAlinhamento.enmAlinHorizontal.Centro, _
                           0, _
                           False, _
                           0 _
                          )
            ' Provider state, centered at x 116 on the y-66 row of its label at x 110.
            objEstrutura.Textos.Last.sbAdicionaValor(p_objDanfeNFSECorporate.Cabecalho.strUF)

            objEstrutura.sbAdicionaTexto(Color.Black, _
                        "ARIAL", _
                        8, _
                        CONST_BordaEsquerda + 145, _
                        CONST_BordaSuperior + 66, _
                        FontStyle.Bold, _
                        0, _
                        0, _
                        Impressao.basAlinhamento.enmAlinVertical.Centro, _
                        Impressao.basAlinhamento.enmAlinHorizontal.Centro, _
                        0, _
                        False, _
                        0 _
                       )
            ' Provider e-mail, centered at x 145 on the y-66 row of its label at x 135.
            objEstrutura.Textos.Last.sbAdicionaValor(p_objDanfeNFSECorporate.Cabecalho.strEmailEmpresa)

            objEstrutura.sbAdicionaTexto(Color.Black, _
                        "ARIAL", _
                        8, _
                        CONST_BordaEsquerda + 145, _
                        CONST_BordaSuperior + 92, _
                        FontStyle.Bold, _
                        0, _
                        0, _
                        Impressao.basAlinhamento.enmAlinVertical.Centro, _
                        Impressao.basAlinhamento.enmAlinHorizontal.Centro, _
                        0, _
                        False, _
                        0 _
                       )
            ' Recipient e-mail, at x 145 on y 92; the same position is used in the provider block,
            ' but 26 units lower.
            objEstrutura.Textos.Last.sbAdicionaValor(p_objDanfeNFSECorporate.Cabecalho.strEmailDestinatario)

            objEstrutura.sbAdicionaTexto(Color.Black, _
                        "ARIAL", _
                        8, _
                        CONST_BordaEsquerda + 43, _
                        CONST_BordaSuperior + 77, _
                        FontStyle.Bold, _
                        0, _
                        0, _
                        Impressao.basAlinhamento.enmAlinVertical.Centro, _
                        Impressao.basAlinhamento.enmAlinHorizontal.Centro, _
                        0, _
                        False, _
                        0 _
                       )
            ' Recipient name, centered at x 43 on y 77. This matches the x of the provider name,
            ' so both names line up vertically.
            objEstrutura.Textos.Last.sbAdicionaValor(p_objDanfeNFSECorporate.Cabecalho.strRazaoSocialDestinatario)

            objEstrutura.sbAdicionaTexto(Color.Black, _
                      "ARIAL", _
                      8, _
                      CONST_BordaEsquerda + 32, _
                      CONST_BordaSuperior + 82.5, _
                      FontStyle.Bold, _
                      0, _
                      0, _
                      Impressao.basAlinhamento.enmAlinVertical.Centro, _
                      Impressao.basAlinhamento.enmAlinHorizontal.Centro, _
                      0, _
                      False, _
                      0 _
                     )
            ' Recipient CPF/CNPJ, at x 32 on y 82.5; the provider's CPF/CNPJ value uses the same
            ' x.
            objEstrutura.Textos.Last.sbAdicionaValor(p_objDanfeNFSECorporate.Cabecalho.strCPFCNPJDestinatario)

            objEstrutura.sbAdicionaTexto(Color.Black, _
                     "ARIAL", _
                     8, _
                     CONST_BordaEsquerda + 30, _
                     CONST_BordaSuperior + 92, _
                     FontStyle.Bold, _
                     0, _
                     0, _
                     Impressao.basAlinhamento.enmAlinVertical.Centro, _
                     Impressao.basAlinhamento.enmAlinHorizontal.Centro, _
                     0, _
                     False, _
                     0 _
                    )
            ' Recipient municipality, at x 30 on y 92, next to the municipality label at x 15.
            objEstrutura.Textos.Last.sbAdicionaValor(p_objDanfeNFSECorporate.Cabecalho.strMunicipioDestinatario)

            objEstrutura.sbAdicionaTexto(Color.Black, _
                     "ARIAL", _
                     8, _
                     CONST_BordaEsquerda + 30, _
                     CONST_BordaSuperior + 87, _
                     FontStyle.Bold, _
                     0, _
                     0, _
                     Impressao.basAlinhamento.enmAlinVertical.Centro, _
                     Impressao.basAlinhamento.enmAlinHorizontal.Centro, _
                     0, _
                     False, _
                     0 _
                    )
            ' Recipient address, at x 30 on y 87, one row above the municipality.
            objEstrutura.Textos.Last.sbAdicionaValor(p_objDanfeNFSECorporate.Cabecalho.strEnderecoDestinatario)

            objEstrutura.sbAdicionaTexto(Color.Black, _
                        "ARIAL", _
                        8, _
                        CONST_BordaEsquerda + 116, _
                        CONST_BordaSuperior + 92, _
                        FontStyle.Bold, _
                        0, _
                        0, _
                        Impressao.basAlinhamento.enmAlinVertical.Centro, _
                        Impressao.basAlinhamento.enmAlinHorizontal.Centro, _
                        0, _
                        False, _
                        0 _
                       )
            ' Recipient state, at x 116 on y 92, under the provider state at the same x.
            objEstrutura.Textos.Last.sbAdicionaValor(p_objDanfeNFSECorporate.Cabecalho.strUFDestinatario)

            objEstrutura.sbAdicionaTexto(Color.Black, _
                      "ARIAL", _
                      8, _
                      CONST_BordaEsquerda + 142, _
                      CONST_BordaSuperior + 77, _
                      FontStyle.Bold, _
                      0, _
                      0, _
                      Impressao.basAlinhamento.enmAlinVertical.Centro, _
                      Impressao.basAlinhamento.enmAlinHorizontal.Centro, _
                      0, _
                      False, _
                      0 _
                     )
            ' Recipient phone, at x 142 on y 77, the same x as the provider phone value.
            objEstrutura.Textos.Last.sbAdicionaValor(p_objDanfeNFSECorporate.Cabecalho.strFoneFaxDestinatario)

            objEstrutura.sbAdicionaTexto(Color.Black, _
                    "ARIAL", _
                    9, _
                    CONST_BordaEsquerda + 100, _
                    CONST_BordaSuperior + 250, _
                    FontStyle.Bold, _
                    0, _
                    0, _
                    Impressao.basAlinhamento.enmAlinVertical.Centro, _
                    Impressao.basAlinhamento.enmAlinHorizontal.Esquerda, _
                    0, _
                    False, _
                    0 _
                   )
            ' The label is left-aligned at x 100; its value is right-aligned at x 198 on the
            ' same y 250.
            objEstrutura.Textos.Last.sbAdicionaValor("VALOR TOTAL DA NOTA =")

            ' Right-aligned, so the end of the value is fixed at x 198 whatever its length.
            objEstrutura.sbAdicionaTexto(Color.Black, _
                        "ARIAL", _
                        9, _
                        CONST_BordaEsquerda + 198, _
                        CONST_BordaSuperior + 250, _
                        FontStyle.Bold, _
                        0, _
                        0, _
                        Impressao.basAlinhamento.enmAlinVertical.Centro, _
                        Impressao.basAlinhamento.enmAlinHorizontal.Direita, _
                        0, _
                        False, _
                        0 _
                       )
            ' The leading space is added on the left of the right-aligned text, so the digits
            ' still end at x 198. If strValorTotalNota is Nothing, the concatenation yields the
            ' single space.
            objEstrutura.Textos.Last.sbAdicionaValor(" " + p_objDanfeNFSECorporate.Cabecalho.strValorTotalNota)

            'ISSQN TOTAL
            objEstrutura.sbAdicionaTexto(Color.Black, _
                                         "ARIAL", _
                                         8, _
                                         CONST_BordaEsquerda + 198, _
                                         CONST_BordaSuperior + 261, _
                                         FontStyle.Bold, _
                                         0, _
                                         0, _
                                          Impressao.basAlinhamento.enmAlinVertical.Centro, _
                                          Impressao.basAlinhamento.enmAlinHorizontal.Direita, _
                                          0, _
                                          False, _
                                          0 _
                                         )
            ' Last totals cell: right-aligned at x 198, under the ISS-value label at x 155.
            objEstrutura.Textos.Last.sbAdicionaValor(p_objDanfeNFSECorporate.Cabecalho.strValorISS)

            'ALIQUOTA
            objEstrutura.sbAdicionaTexto(Color.Black, _
                                         "ARIAL", _
                                         8, _
                                         CONST_BordaEsquerda + 153, _
                                         CONST_BordaSuperior + 261, _
                                         FontStyle.Bold, _
                                         0, _
                                         0, _
                                         Impressao.basAlinhamento.enmAlinVertical.Centro, _
                                         Impressao.basAlinhamento.enmAlinHorizontal.Direita, _
                                         0, _
                                         False, _
                                         0 _
                                         )
            ' Third totals cell, from 103 to 154: right-aligned at x 153, under the rate label at
            ' x 104.
            objEstrutura.Textos.Last.sbAdicionaValor(p_objDanfeNFSECorporate.Cabecalho.strAliquota)

            objEstrutura.sbAdicionaTexto(Color.Black, _
                                         "ARIAL", _
                                         8, _
                                         CONST_BordaEsquerda + 101, _
                                         CONST_BordaSuperior + 261, _
                                         FontStyle.Bold, _
                                         0, _
                                         0, _
                                         Impressao.basAlinhamento.enmAlinVertical.Centro, _
                                         Impressao.basAlinhamento.enmAlinHorizontal.Direita, _
                                         0, _
                                         False, _
                                         0 _
                                        )

            ' Second totals cell, from 57 to 103: right-aligned at x 101, under the base label at
            ' x 58.
            objEstrutura.Textos.Last.sbAdicionaValor(p_objDanfeNFSECorporate.Cabecalho.strBaseCalculo)

            objEstrutura.sbAdicionaTexto(Color.Black, _
                        "ARIAL", _
                        8, _
                        CONST_BordaEsquerda + 55, _
                        CONST_BordaSuperior + 261, _
                        FontStyle.Bold, _
                        0, _
                        0, _
                        Impressao.basAlinhamento.enmAlinVertical.Centro, _
                        Impressao.basAlinhamento.enmAlinHorizontal.Direita, _
                        0, _
                        False, _
                        0 _
                       )
            ' The first totals cell prints strValorTotalServicos, right-aligned at x 55, under
            ' the "Valor Total dos Serviços:" label at x 11.
            objEstrutura.Textos.Last.sbAdicionaValor(p_objDanfeNFSECorporate.Cabecalho.strValorTotalServicos)

            objEstrutura.sbAdicionaTexto(Color.Black, _
                        "ARIAL", _
                        8, _
                        CONST_BordaEsquerda + 147, _
                        CONST_BordaSuperior + 271, _
                        FontStyle.Regular, _
                        0, _
                        0, _
                        Impressao.basAlinhamento.enmAlinVertical.Centro, _
                        Impressao.basAlinhamento.enmAlinHorizontal.Centro, _
                        0, _
                        False, _
                        0 _
                       )

            ' First use of strMunicipio, 8-point regular and centered at x 147 on the
            ' service-location row, y 271.
            objEstrutura.Textos.Last.sbAdicionaValor(p_objDanfeNFSECorporate.Cabecalho.strMunicipio)

            objEstrutura.sbAdicionaTexto(Color.Black, _
                     "ARIAL", _
                     12, _
                     CONST_BordaEsquerda + 95, _
                     CONST_BordaSuperior + 16, _
                     FontStyle.Bold, _
                     0, _
                     0, _
                     Impressao.basAlinhamento.enmAlinVertical.Centro, _
                     Impressao.basAlinhamento.enmAlinHorizontal.Esquerda, _
                     0, _
                     False, _
                     0 _
                    )
            ' Top title block: three 12-point bold lines, left-aligned at x 95 on y 16, 25 and 34.
            ' The first is strMunicipio again; the other two are fixed text. All start left of the
            ' x-150 divider.
            objEstrutura.Textos.Last.sbAdicionaValor(p_objDanfeNFSECorporate.Cabecalho.strMunicipio)

            objEstrutura.sbAdicionaTexto(Color.Black, _
                     "ARIAL", _
                     12, _
                     CONST_BordaEsquerda + 95, _
                     CONST_BordaSuperior + 25, _
                     FontStyle.Bold, _
                     0, _
                     0, _
                     Impressao.basAlinhamento.enmAlinVertical.Centro, _
                     Impressao.basAlinhamento.enmAlinHorizontal.Esquerda, _
                     0, _
                     False, _
                     0 _
                    )
            objEstrutura.Textos.Last.sbAdicionaValor("SECRETARIA DA RECEITA MUNICIPAL")

            objEstrutura.sbAdicionaTexto(Color.Black, _
                      "ARIAL", _
                      12, _
                      CONST_BordaEsquerda + 95, _
                      CONST_BordaSuperior + 34, _
                      FontStyle.Bold, _
                      0, _
                      0, _
                      Impressao.basAlinhamento.enmAlinVertical.Centro, _
                      Impressao.basAlinhamento.enmAlinHorizontal.Esquerda, _
                      0, _
                      False, _
                      0 _
                     )
            ' The literal begins with a space. Because the text is left-aligned at x 95, this
            ' title starts one space width to the right of the two lines above it.
            objEstrutura.Textos.Last.sbAdicionaValor(" NOTA FISCAL ELETRÔNICA DE SERVIÇOS - NFS-e")

            objEstrutura.sbAdicionaTexto(Color.Black, _
                     "ARIAL", _
                     8, _
                     CONST_BordaEsquerda + 27, _
                     CONST_BordaSuperior + 238, _
                     FontStyle.Regular, _
                     0, _
                     0, _
                     Impressao.basAlinhamento.enmAlinVertical.Centro, _
                     Impressao.basAlinhamento.enmAlinHorizontal.Esquerda, _
                     0, _
                     False, _
                     0 _
                    )
            ' The percentages in these six tax labels are part of the fixed text. Only the amounts
            ' next to them come from Cabecalho, so the printed rates do not follow the note's
            ' values.
            objEstrutura.Textos.Last.sbAdicionaValor("ISS Ret.(5,00%):")

            objEstrutura.sbAdicionaTexto(Color.Black, _
                     "ARIAL", _
                     8, _
                     CONST_BordaEsquerda + 56, _
                     CONST_BordaSuperior + 238, _
                     FontStyle.Regular, _
                     0, _
                     0, _
                     Impressao.basAlinhamento.enmAlinVertical.Centro, _
                     Impressao.basAlinhamento.enmAlinHorizontal.Esquerda, _
                     0, _
                     False, _
                     0 _
                    )
            objEstrutura.Textos.Last.sbAdicionaValor("PIS(0,00%):")

            objEstrutura.sbAdicionaTexto(Color.Black, _
                    "ARIAL", _
                    8, _
                    CONST_BordaEsquerda + 87, _
                    CONST_BordaSuperior + 238, _
                    FontStyle.Regular, _
                    0, _
                    0, _
                    Impressao.basAlinhamento.enmAlinVertical.Centro, _
                    Impressao.basAlinhamento.enmAlinHorizontal.Esquerda, _
                    0, _
                    False, _
                    0 _
                )
            objEstrutura.Textos.Last.sbAdicionaValor("COFINS(0,00%):")

            objEstrutura.sbAdicionaTexto(Color.Black, _
                      "ARIAL", _
                      8, _
                      CONST_BordaEsquerda + 119, _
                      CONST_BordaSuperior + 238, _
                      FontStyle.Regular, _
                      0, _
                      0, _
                      Impressao.basAlinhamento.enmAlinVertical.Centro, _
                      Impressao.basAlinhamento.enmAlinHorizontal.Esquerda, _
                      0, _
                      False, _
                      0 _
                     )
            objEstrutura.Textos.Last.sbAdicionaValor("INSS(0,00%):")

            objEstrutura.sbAdicionaTexto(Color.Black, _
         "ARIAL", _
         8, _
         CONST_BordaEsquerda + 152, _
         CONST_BordaSuperior + 238, _
         FontStyle.Regular, _
         0, _
         0, _
         Impressao.basAlinhamento.enmAlinVertical.Centro, _
         Impressao.basAlinhamento.enmAlinHorizontal.Esquerda, _
         0, _
         False, _
         0 _
        )
            objEstrutura.Textos.Last.sbAdicionaValor("IR(0,00%):")

            objEstrutura.sbAdicionaTexto(Color.Black, _
                     "ARIAL", _
                     8, _
                     CONST_BordaEsquerda + 184, _
                     CONST_BordaSuperior + 238, _
                     FontStyle.Regular, _
                     0, _
                     0, _
                     Impressao.basAlinhamento.enmAlinVertical.Centro, _
                     Impressao.basAlinhamento.enmAlinHorizontal.Esquerda, _
                     0, _
                     False, _
                     0 _
                    )
            objEstrutura.Textos.Last.sbAdicionaValor("CSLL(0,00%):")

            objEstrutura.sbAdicionaTexto(Color.Black, _
                   "ARIAL", _
                   8, _
                   CONST_BordaEsquerda + 184, _
                   CONST_BordaSuperior + 243, _
                   FontStyle.Bold, _
                   0, _
                   0, _
                   Impressao.basAlinhamento.enmAlinVertical.Centro, _
                   Impressao.basAlinhamento.enmAlinHorizontal.Esquerda, _
                   0, _
                   False, _
                   0 _
                  )
            ' Tax values are added in the order CSLL, IR, COFINS, INSS, PIS, ISS, which differs
            ' from their labels. Only position ties a value to its label; for example strCofins is
            ' placed at x 87, the x of the COFINS label.
            objEstrutura.Textos.Last.sbAdicionaValor(p_objDanfeNFSECorporate.Cabecalho.strCSLL)

            objEstrutura.sbAdicionaTexto(Color.Black, _
                     "ARIAL", _
                     8, _
                     CONST_BordaEsquerda + 152, _
                     CONST_BordaSuperior + 243, _
                     FontStyle.Bold, _
                     0, _
                     0, _
                     Impressao.basAlinhamento.enmAlinVertical.Centro, _
                     Impressao.basAlinhamento.enmAlinHorizontal.Esquerda, _
                     0, _
                     False, _
                     0 _
                    )
            ' strIR at x 152, under the IR label; the cell runs from 135 to 168.
            objEstrutura.Textos.Last.sbAdicionaValor(p_objDanfeNFSECorporate.Cabecalho.strIR)

            objEstrutura.sbAdicionaTexto(Color.Black, _
                    "ARIAL", _
                    8, _
                    CONST_BordaEsquerda + 87, _
                    CONST_BordaSuperior + 243, _
                    FontStyle.Bold, _
                    0, _
                    0, _
                    Impressao.basAlinhamento.enmAlinVertical.Centro, _
                    Impressao.basAlinhamento.enmAlinHorizontal.Esquerda, _
                    0, _
                    False, _
                    0 _
                   )
            objEstrutura.Textos.Last.sbAdicionaValor(p_objDanfeNFSECorporate.Cabecalho.strCofins)

            objEstrutura.sbAdicionaTexto(Color.Black, _
                       "ARIAL", _
                       8, _
                       CONST_BordaEsquerda + 119, _
                       CONST_BordaSuperior + 243, _
                       FontStyle.Bold, _
                       0, _
                       0, _
                       Impressao.basAlinhamento.enmAlinVertical.Centro, _
                       Impressao.basAlinhamento.enmAlinHorizontal.Esquerda, _
                       0, _
                       False, _
                       0 _
                      )
            ' strINSS at x 119, the x of the INSS label.
            objEstrutura.Textos.Last.sbAdicionaValor(p_objDanfeNFSECorporate.Cabecalho.strINSS)

            objEstrutura.sbAdicionaTexto(Color.Black, _
                                         "ARIAL", _
                                         8, _
                                         CONST_BordaEsquerda + 56, _
                                         CONST_BordaSuperior + 243, _
                                         FontStyle.Bold, _
                                         0, _
                                         0, _
                                         Impressao.basAlinhamento.enmAlinVertical.Centro, _
                                         Impressao.basAlinhamento.enmAlinHorizontal.Esquerda, _
                                         0, _
                                         False, _
                                         0 _
                                        )
            ' strPisPasep at x 56, the x of the PIS label.
            objEstrutura.Textos.Last.sbAdicionaValor(p_objDanfeNFSECorporate.Cabecalho.strPisPasep)

            objEstrutura.sbAdicionaTexto(Color.Black, _
                       "ARIAL", _
                       8, _
                       CONST_BordaEsquerda + 27, _
                       CONST_BordaSuperior + 243, _
                       FontStyle.Bold, _
                       0, _
                       0, _
                       Impressao.basAlinhamento.enmAlinVertical.Centro, _
                       Impressao.basAlinhamento.enmAlinHorizontal.Esquerda, _
                       0, _
                       False, _
                       0 _
                      )
            ' strIssRet at x 27, under the ISS label in the first tax cell.
            objEstrutura.Textos.Last.sbAdicionaValor(p_objDanfeNFSECorporate.Cabecalho.strIssRet)

            objEstrutura.sbAdicionaTexto(Color.Black, _
                       "ARIAL", _
                       8, _
                       CONST_BordaEsquerda + 28, _
                       CONST_BordaSuperior + 282, _
                       FontStyle.Regular, _
                       0, _
                       0, _
                       Impressao.basAlinhamento.enmAlinVertical.Centro, _
                       Impressao.basAlinhamento.enmAlinHorizontal.Centro, _
                       0, _
                       False, _
                       0 _
                      )
            ' RPS number on the y-282 row, centered at x 28.
            objEstrutura.Textos.Last.sbAdicionaValor(p_objDanfeNFSECorporate.Cabecalho.strNumRPS)

            objEstrutura.sbAdicionaTexto(Color.Black, _
                       "ARIAL", _
                       8, _
                       CONST_BordaEsquerda + 22, _
                       CONST_BordaSuperior + 286, _
                       FontStyle.Regular, _
                       0, _
                       0, _
                       Impressao.basAlinhamento.enmAlinVertical.Centro, _
                       Impressao.basAlinhamento.enmAlinHorizontal.Centro, _
                       0, _
                       False, _
                       0 _
                      )
            ' CNAE on the y-286 row, centered at x 22.
            objEstrutura.Textos.Last.sbAdicionaValor(p_objDanfeNFSECorporate.Cabecalho.strCNAE)

            objEstrutura.sbAdicionaTexto(Color.Black, _
                       "ARIAL", _
                       8, _
                       CONST_BordaEsquerda + 59, _
                       CONST_BordaSuperior + 271, _
                       FontStyle.Regular, _
                       0, _
                       0, _
                       Impressao.basAlinhamento.enmAlinVertical.Centro, _
                       Impressao.basAlinhamento.enmAlinHorizontal.Centro, _
                       0, _
                       False, _
                       0 _
                      )
            ' Competence month, centered at x 59 on the y-271 row of its label at x 11.
            objEstrutura.Textos.Last.sbAdicionaValor(p_objDanfeNFSECorporate.Cabecalho.strMesNf)

            objEstrutura.sbAdicionaTexto(Color.Black, _
                       "ARIAL", _
                       8, _
                       CONST_BordaEsquerda + 32, _
                       CONST_BordaSuperior + 277, _
                       FontStyle.Regular, _
                       0, _
                       0, _
                       Impressao.basAlinhamento.enmAlinVertical.Centro, _
                       Impressao.basAlinhamento.enmAlinHorizontal.Centro, _
                       0, _
                       False, _
                       0 _
                      )
            ' strStatus fills the y-277 row under the label at x 11, centered at x 32.
            objEstrutura.Textos.Last.sbAdicionaValor(p_objDanfeNFSECorporate.Cabecalho.strStatus)

            objEstrutura.sbAdicionaTexto(Color.Black, _
                       "ARIAL", _
                       8, _
                       CONST_BordaEsquerda + 122, _
                       CONST_BordaSuperior + 277, _
                       FontStyle.Regular, _
                       0, _
                       0, _
                       Impressao.basAlinhamento.enmAlinVertical.Centro, _
                       Impressao.basAlinhamento.enmAlinHorizontal.Centro, _
                       0, _
                       False, _
                       0 _
                      )
            ' strTributacao on the y-277 row of the right-hand information column, centered at x
            ' 122.
            objEstrutura.Textos.Last.sbAdicionaValor(p_objDanfeNFSECorporate.Cabecalho.strTributacao)

            objEstrutura.sbAdicionaTexto(Color.Black, _
                        "ARIAL", _
                        8, _
                        CONST_BordaEsquerda + 145, _
                        CONST_BordaSuperior + 286, _
                        FontStyle.Regular, _
                        0, _
                        0, _
                        Impressao.basAlinhamento.enmAlinVertical.Centro, _
                        Impressao.basAlinhamento.enmAlinHorizontal.Centro, _
                        0, _
                        False, _
                        0 _
                       )
            ' Last value of the structure: the activity description, centered at x 145 on y 286.
            objEstrutura.Textos.Last.sbAdicionaValor(p_objDanfeNFSECorporate.Cabecalho.strDescriminacaoDaAtividade)

            Return objEstrutura

        Catch ex As Exception

            ' A Nothing p_objDanfeNFSECorporate or Cabecalho arrives here as a
            ' NullReferenceException at its first field access, the emission date value. By then,
            ' all frame lines and fixed labels have already been built.
            Throw ex

        End Try
    End Function

    ''' <summary>
    ''' Monta dados da impressão da DANFE de NFSE Corporate
    ''' </summary>
    Private Function fnMontaDados(ByVal p_objDanfeNFSECorporate As basDanfeNFSECorporate) As List(Of Impressao.basDadoPagina)
        Try

            ' Returns one basDadoPagina per page of items. Page 1 is added before the loop, so an
            ' empty Dados list still yields one page with the five column definitions and no
            ' values.
            Dim lstDadoPagina As New List(Of Impressao.basDadoPagina)
            Dim intContadorPagina As Integer = 1
            ' Rows placed on the current page so far; reset to 0 whenever a new page starts.
            Dim intContadorLinha As Integer = 0

            ' The page number is passed in, but each page is set up with the same five columns.
            lstDadoPagina.Add(fnMontaPagina(p_objDanfeNFSECorporate, intContadorPagina))

            For intCont As Integer = 0 To p_objDanfeNFSECorporate.Dados.Count - 1

                ' The check runs before the item is added, so a page is created only when an item
                ' needs it. Exactly 11 items give one page, and 12 put only the twelfth on page 2.
                ' Worked: 25 items put indexes 0 to 10 on page 1, 11 to 21 on page 2 and 22 to 24
                ' on page 3.
                If intContadorLinha >= CONST_IntQtdLinhas Then

                    intContadorPagina += 1
                    ' Values are always added to lstDadoPagina.Last, so the page appended here
                    ' receives the current item and those after it. Each new page gets its own
                    ' column definitions from fnMontaPagina.
                    lstDadoPagina.Add(fnMontaPagina(p_objDanfeNFSECorporate, intContadorPagina))
                    intContadorLinha = 0

                End If

                ' Item code, quantity and unit price are filled only when the quantity, converted
                ' with CInt, is above 0; otherwise each gets an empty value. CInt rounds to the
                ' nearest integer with ties to even, so a quantity of one half or less blanks
                ' these cells. Text that cannot be converted throws, and the whole page list is
                ' abandoned.
                If CInt(p_objDanfeNFSECorporate.Dados(intCont).strQuantidadeServico) > 0 Then
                    lstDadoPagina.Last.sbAdicionaValorAColuna("STRSTSERVICO", p_objDanfeNFSECorporate.Dados(intCont).strSTServico)
                Else
                    lstDadoPagina.Last.sbAdicionaValorAColuna("STRSTSERVICO", "")
                End If

                ' Only the description is trimmed, and it is always filled. String.Trim on a
                ' Nothing description raises NullReferenceException; the other fields are passed
                ' as they are.
                lstDadoPagina.Last.sbAdicionaValorAColuna("STRDESCRICAOSERVICO", p_objDanfeNFSECorporate.Dados(intCont).strDescricaoServico.Trim)

                ' The same conversion is repeated for each of the three checks, so code, quantity
                ' and unit price are always filled or blanked together.
                If CInt(p_objDanfeNFSECorporate.Dados(intCont).strQuantidadeServico) > 0 Then
                    lstDadoPagina.Last.sbAdicionaValorAColuna("STRQUANTIDADESERVICO", p_objDanfeNFSECorporate.Dados(intCont).strQuantidadeServico)
                Else
                    lstDadoPagina.Last.sbAdicionaValorAColuna("STRQUANTIDADESERVICO", "")
                End If

                If CInt(p_objDanfeNFSECorporate.Dados(intCont).strQuantidadeServico) > 0 Then
                    lstDadoPagina.Last.sbAdicionaValorAColuna("STRVALORUNITARIOSERVICO", p_objDanfeNFSECorporate.Dados(intCont).strValorUnitarioServico)
                Else
                    lstDadoPagina.Last.sbAdicionaValorAColuna("STRVALORUNITARIOSERVICO", "")
                End If

                ' The total is checked against its own value, not the quantity. An item with
                ' quantity 0 and total 150 prints its description and total, with code, quantity
                ' and unit blank. Quantity 2 with total 0 prints everything except the total.
                If CInt(p_objDanfeNFSECorporate.Dados(intCont).strValorTotalServico) > 0 Then
                    lstDadoPagina.Last.sbAdicionaValorAColuna("STRVALORTOTALSERVICO", p_objDanfeNFSECorporate.Dados(intCont).strValorTotalServico)
                Else
                    lstDadoPagina.Last.sbAdicionaValorAColuna("STRVALORTOTALSERVICO", "")
                End If

                ' Counted for every item, blanked or not, so a row whose numeric cells are all
                ' empty still uses one of the 11 slots on the page.
                intContadorLinha += 1

            Next

            ' At least one page, with every item of Dados placed in order across the pages.
            Return lstDadoPagina

        Catch ex As Exception

            ' A failed conversion or a Nothing description ends here; no partial page list is
            ' returned.
            Throw ex

        End Try
    End Function

    ''' <summary>
    ''' Builds an empty page holding only the five item-table column definitions. The keys given
    ''' here must match, character for character, the keys fnMontaDados passes to
    ''' sbAdicionaValorAColuna.
    ''' </summary>
    Private Function fnMontaPagina(ByVal p_objDanfeNFSECorporate As basDanfeNFSECorporate, _
                                   ByVal p_intNumPagina As Integer) As Impressao.basDadoPagina
        Try

            Dim objDadoPagina As New Impressao.basDadoPagina

            ' All five columns share the start y 109: 9 units below the table top at y 100, and
            ' 6.5 below the column-header row at y 102.5. The item code is left-aligned at x 19.
            objDadoPagina.sbAdicionaColuna("STRSTSERVICO", _
                                           Color.Black, _
                                           "ARIAL", _
                                           7, _
                                           CONST_BordaEsquerda + 19, _
                                           CONST_BordaSuperior + 109, _
                                           FontStyle.Regular, _
                                           0, _
                                           4, _
                                           Impressao.basAlinhamento.enmAlinVertical.Centro, _
                                           Impressao.basAlinhamento.enmAlinHorizontal.Esquerda, _
                                           0)

            ' Centered at x 31 in 7-point text, the same size as the item code; the three numeric
            ' columns use 8 point. Its last argument, 110, is the only non-zero value in that
            ' position among the five columns.
            objDadoPagina.sbAdicionaColuna("STRDESCRICAOSERVICO", _
                                          Color.Black, _
                                          "ARIAL", _
                                          7, _
                                          CONST_BordaEsquerda + 31, _
                                          CONST_BordaSuperior + 109, _
                                          FontStyle.Regular, _
                                          0, _
                                          4, _
                                          Impressao.basAlinhamento.enmAlinVertical.Centro, _
                                          Impressao.basAlinhamento.enmAlinHorizontal.Centro, _
                                          110)

            ' Quantity, unit price and total are right-aligned at x 153, 175 and 199. Each sits
            ' one unit left of the divider or frame to its right (154, 176, 200), so the numbers
            ' line up on their last character.
            objDadoPagina.sbAdicionaColuna("STRQUANTIDADESERVICO", _
                                           Color.Black, _
                                           "ARIAL", _
                                           8, _
                                           CONST_BordaEsquerda + 153, _
                                           CONST_BordaSuperior + 109, _
                                           FontStyle.Regular, _
                                           0, _
                                           4, _
                                           Impressao.basAlinhamento.enmAlinVertical.Centro, _
                                           Impressao.basAlinhamento.enmAlinHorizontal.Direita, _
                                           0)

            objDadoPagina.sbAdicionaColuna("STRVALORUNITARIOSERVICO", _
                                           Color.Black, _
                                           "ARIAL", _
                                           8, _
                                           CONST_BordaEsquerda + 175, _
                                           CONST_BordaSuperior + 109, _
                                           FontStyle.Regular, _
                                           0, _
                                           4, _
                                           Impressao.basAlinhamento.enmAlinVertical.Centro, _
                                           Impressao.basAlinhamento.enmAlinHorizontal.Direita, _
                                          0)

            ' Rightmost column, ending at x 199, one unit inside the frame line at x 200.
            objDadoPagina.sbAdicionaColuna("STRVALORTOTALSERVICO", _
                                           Color.Black, _
                                           "ARIAL", _
                                           8, _
                                           CONST_BordaEsquerda + 199, _
                                           CONST_BordaSuperior + 109, _
                                           FontStyle.Regular, _
                                           0, _
                                           4, _
                                           Impressao.basAlinhamento.enmAlinVertical.Centro, _
                                           Impressao.basAlinhamento.enmAlinHorizontal.Direita, _
                                           0)

            ' Returned with columns but no values. fnMontaDados fills it through
            ' lstDadoPagina.Last after adding it to the list.
            Return objDadoPagina

        Catch ex As Exception

            ' Failures while defining the columns pass to fnMontaDados, which rethrows them in
            ' turn.
            Throw ex

        End Try

    End Function

End Class
