' Builds the printed layout of an NFC-e consumer receipt from the authorized NFC-e XML by adding
' positioned texts, lines, stamp images, a QR code and a rectangle to the page objects of a
' basImpressao. A single function walks the document from top to bottom: status stamp, emitter
' header, the optional item table, totals, payments, tax information, messages, access key,
' consumer, QR code, protocols and the reprint marker. Every element takes its vertical position
' from the shared field sngVariante, read right after a fnChecaVariante call whose result replaces
' p_objImpressao. The shared objDadosExtras supplies cancellation, seller, message, consultation
' address and reprint data, so it must be filled before this runs.
Imports sa_pdv_Recebimento.negRecebimentos
Imports Impressao
Imports Newtonsoft.Json
Imports sa_pdv_PDV
Imports sa_cad_TipoMovimento
Imports Configuracao
Imports sa_glo_PaisesCidades
Imports sa_glo_FuncoesGlobais
Imports System.Drawing
Imports System.Xml.Linq

Partial Public Class negImpNFCE

    ''' <summary>
    ''' Returns the same basImpressao after appending one receipt page to its Dados. p_blnCompleta
    ''' decides whether the item table is printed; the totals, payments and footer are printed in
    ''' both cases. The XML must be an nfeProc envelope with both NFe and protNFe, because several
    ''' values are read directly and trimmed without a null check.
    ''' </summary>
    Private Function fnMontaEstrutura(p_xmlNFCE As XDocument, p_blnCompleta As Boolean _
                                      , p_objImpressao As basImpressao, p_imgImagemLogo As Image
                                      ) As basImpressao
        ' Any exception raised while the layout is built reaches the caller, including one from a
        ' missing required XML element. A partially built page then stays in p_objImpressao.Dados.
        Try

            ' A With block evaluates its target once on entry. Every .Dados and .Estrutura below
            ' therefore refers to the object passed in, even though p_objImpressao is reassigned
            ' many times inside the block.
            With p_objImpressao

                ' Estrutura is replaced on every call, but Dados is not cleared. The new page is
                ' appended after any pages already in the collection.
                .Estrutura = New basEstrutura

                ' The company business object is stored in the field objNegEmpresa, not in a
                ' local. The record it returns is used only for its Uf, which selects the
                ' consultation address further down.
                objNegEmpresa = New sa_cad_Empresa.negEmpresa(Configuracao.Config.Empresa, Configuracao.Config.Usuario)

                ' The company is looked up by Config.Empresa, the same key that built the business
                ' object.
                Dim objEmpresa As sa_cad_Empresa.basEmpresa = objNegEmpresa.fnConsulta(Config.Empresa)
                ' Every element from here on is added through .Dados.Last, so it lands on
                ' whichever page is last in Dados when the call is made.
                .Dados.Add(New basDadoPagina)

                ' An empty authorization protocol number marks the receipt as unauthorized and
                ' stamps the contingency image. The nProt element must exist, because Trim runs on
                ' its Value and a missing element yields Nothing.
                If p_xmlNFCE.<nfeProc>.<protNFe>.<infProt>.<nProt>.Value.Trim = "" Then

                    ' All three stamp images share the same size and position arguments (100, 70,
                    ' 2, 15, 30), so only one of them is ever drawn per page.
                    .Dados.Last.sbAdicionaImagem(My.Resources.Contingencia, 100, 70, 2, 15, 30)

                ElseIf objDadosExtras.Cancelada = False Then

                    ' tpAmb is a string compared with the number 2, so "2" matches here. This
                    ' marks a document from the test environment, and it gets the no-value stamp
                    ' only when the receipt is not cancelled.
                    If p_xmlNFCE.<nfeProc>.<protNFe>.<infProt>.<tpAmb>.Value = 2 Then
                        .Dados.Last.sbAdicionaImagem(My.Resources.SemValor, 100, 70, 2, 15, 30)
                    End If

                Else

                    ' A cancelled receipt that has a protocol number always gets the cancelled
                    ' stamp, whatever its environment.
                    .Dados.Last.sbAdicionaImagem(My.Resources.Cancelada, 100, 70, 2, 15, 30)

                End If

                ' This first spacing call sets the row for the emitter name. Each later row
                ' follows the same pattern: call fnChecaVariante, then add elements whose Top is
                ' the current sngVariante.
                p_objImpressao = fnChecaVariante(p_objImpressao, 4, 4)
                ' The text element is created first and its value is attached afterwards. Every
                ' sbAdicionaValor below fills the element most recently added by sbAdicionaTexto.
                .Dados.Last.sbAdicionaTexto(ForeColor:=Color.Black, Font:="LUCIDA SANS UNICODE", FontSize:=8, Left:=1, Top:=sngVariante)
                ' Nome empresa
                If p_xmlNFCE.<nfeProc>.<NFe>.<infNFe>.<emit>.<xNome>.Value IsNot Nothing AndAlso p_xmlNFCE.<nfeProc>.<NFe>.<infNFe>.<emit>.<xNome>.Value <> "" Then
                    ' The legal name is preferred. The trade name xFant is used only when xNome is
                    ' absent or empty, and a receipt with neither prints an empty value.
                    .Dados.Last.Textos.Last.sbAdicionaValor(Valor:=p_xmlNFCE.<nfeProc>.<NFe>.<infNFe>.<emit>.<xNome>.Value)
                ElseIf p_xmlNFCE.<nfeProc>.<NFe>.<infNFe>.<emit>.<xFant>.Value IsNot Nothing Then
                    .Dados.Last.Textos.Last.sbAdicionaValor(Valor:=p_xmlNFCE.<nfeProc>.<NFe>.<infNFe>.<emit>.<xFant>.Value)
                Else
                    .Dados.Last.Textos.Last.sbAdicionaValor(Valor:="")
                End If

                ' The CNPJ and IE row is built from four text elements sharing this single Top,
                ' with no spacing call between them. The CNPJ value sits at Left 10, the "CNPJ:"
                ' label at 1, "IE:" at 43 and the IE value at 48.
                p_objImpressao = fnChecaVariante(p_objImpressao, 4, 4)
                .Dados.Last.sbAdicionaTexto(ForeColor:=Color.Black, Font:="LUCIDA SANS UNICODE", FontSize:=8, Left:=10, Top:=sngVariante)
                ' CNPJ
                Dim CNPJ As String = ""

                ' When the emitter has no CNPJ element, the value stays empty but the "CNPJ:"
                ' label is still printed.
                If p_xmlNFCE.<nfeProc>.<NFe>.<infNFe>.<emit>.<CNPJ>.Value IsNot Nothing Then
                    Try
                        ' If the formatting helper throws on an unexpected value, the raw CNPJ
                        ' text from the XML is printed instead, so a malformed number does not
                        ' abort the receipt.
                        CNPJ = Globais.fnFormataCPFouCNPJ(p_xmlNFCE.<nfeProc>.<NFe>.<infNFe>.<emit>.<CNPJ>.Value)
                    Catch ex As Exception
                        CNPJ = p_xmlNFCE.<nfeProc>.<NFe>.<infNFe>.<emit>.<CNPJ>.Value
                    End Try
                Else
                    CNPJ = ""
                End If

                ' The value is attached to the text element created at Left 10, which was added
                ' before the label at Left 1.
                .Dados.Last.Textos.Last.sbAdicionaValor(Valor:=CNPJ)

                .Dados.Last.sbAdicionaTexto(ForeColor:=Color.Black, Font:="LUCIDA SANS UNICODE", FontSize:=8, Left:=1, Top:=sngVariante)

                .Dados.Last.Textos.Last.sbAdicionaValor(Valor:="CNPJ:")

                .Dados.Last.sbAdicionaTexto(ForeColor:=Color.Black, Font:="LUCIDA SANS UNICODE", FontSize:=8, Left:=43, Top:=sngVariante)

                .Dados.Last.Textos.Last.sbAdicionaValor(Valor:="IE:")

                .Dados.Last.sbAdicionaTexto(ForeColor:=Color.Black, Font:="LUCIDA SANS UNICODE", FontSize:=8, Left:=48, Top:=sngVariante)
                ' IE

                ' The raw IE from the XML is printed, and a missing IE prints as empty.
                Dim IE As String = If(p_xmlNFCE.<nfeProc>.<NFe>.<infNFe>.<emit>.<IE>.Value, "")

                ' The IE value attaches to the element at Left 48, the last one added on this row.
                .Dados.Last.Textos.Last.sbAdicionaValor(Valor:=IE)

                ' The emitter address block is skipped entirely when enderEmit is absent. The row
                ' position still advances here in both cases.
                p_objImpressao = fnChecaVariante(p_objImpressao, 4, 4)
                ' Endereço
                If p_xmlNFCE.<nfeProc>.<NFe>.<infNFe>.<emit>.<enderEmit>.Value IsNot Nothing Then
                    ' The first address line is centred on a paper width of 70 with a very small
                    ' Height.
                    .Dados.Last.sbAdicionaTexto(ForeColor:=Color.Black, Font:="LUCIDA SANS UNICODE", FontSize:=8, Left:=1, Top:=sngVariante, Height:=0.001, enm_AlinHorizontal:=basAlinhamento.enmAlinHorizontal.Centro, LargurePapel:=70)
                    ' Parts are joined only when present and non-empty. For example, xLgr "Rua A",
                    ' nro "10" and an empty xCpl give "Rua A, 10". A missing xLgr with nro "10"
                    ' gives ", 10", with a leading separator.
                    Dim ln As String = ""
                    If p_xmlNFCE.<nfeProc>.<NFe>.<infNFe>.<emit>.<enderEmit>.<xLgr>.Value IsNot Nothing AndAlso p_xmlNFCE.<nfeProc>.<NFe>.<infNFe>.<emit>.<enderEmit>.<xLgr>.Value <> "" Then
                        ln &= p_xmlNFCE.<nfeProc>.<NFe>.<infNFe>.<emit>.<enderEmit>.<xLgr>.Value
                    End If
                    If p_xmlNFCE.<nfeProc>.<NFe>.<infNFe>.<emit>.<enderEmit>.<nro>.Value IsNot Nothing AndAlso p_xmlNFCE.<nfeProc>.<NFe>.<infNFe>.<emit>.<enderEmit>.<nro>.Value <> "" Then
                        ln &= ", " & p_xmlNFCE.<nfeProc>.<NFe>.<infNFe>.<emit>.<enderEmit>.<nro>.Value
                    End If
                    If p_xmlNFCE.<nfeProc>.<NFe>.<infNFe>.<emit>.<enderEmit>.<xCpl>.Value IsNot Nothing AndAlso p_xmlNFCE.<nfeProc>.<NFe>.<infNFe>.<emit>.<enderEmit>.<xCpl>.Value <> "" Then
                        ln &= " - " & p_xmlNFCE.<nfeProc>.<NFe>.<infNFe>.<emit>.<enderEmit>.<xCpl>.Value
                    End If
                    .Dados.Last.Textos.Last.sbAdicionaValor(Valor:=ln)
                    ' The spacing after the first address line depends on its length. A
                    ' 10-character line such as "Rua A, 10" uses the pair (4, 8), while a line of
                    ' 40 or more characters uses (8, 3).
                    If ln.Length < 40 Then
                        p_objImpressao = fnChecaVariante(p_objImpressao, 4, 8)
                    Else
                        p_objImpressao = fnChecaVariante(p_objImpressao, 8, 3)
                    End If
                    .Dados.Last.sbAdicionaTexto(ForeColor:=Color.Black, Font:="LUCIDA SANS UNICODE", FontSize:=8, Left:=1, Top:=sngVariante, enm_AlinHorizontal:=basAlinhamento.enmAlinHorizontal.Centro, LargurePapel:=70)
                    ' ln is reused for the second line, which holds neighbourhood, city and state.
                    ' Empty or missing parts are dropped just as above, so "Centro" and "SP" with
                    ' no city give "Centro - SP".
                    ln = ""
                    If p_xmlNFCE.<nfeProc>.<NFe>.<infNFe>.<emit>.<enderEmit>.<xBairro>.Value IsNot Nothing AndAlso p_xmlNFCE.<nfeProc>.<NFe>.<infNFe>.<emit>.<enderEmit>.<xBairro>.Value <> "" Then
                        ln &= p_xmlNFCE.<nfeProc>.<NFe>.<infNFe>.<emit>.<enderEmit>.<xBairro>.Value
                    End If
                    If p_xmlNFCE.<nfeProc>.<NFe>.<infNFe>.<emit>.<enderEmit>.<xMun>.Value IsNot Nothing AndAlso p_xmlNFCE.<nfeProc>.<NFe>.<infNFe>.<emit>.<enderEmit>.<xMun>.Value <> "" Then
                        ln &= " - " & p_xmlNFCE.<nfeProc>.<NFe>.<infNFe>.<emit>.<enderEmit>.<xMun>.Value
                    End If
                    If p_xmlNFCE.<nfeProc>.<NFe>.<infNFe>.<emit>.<enderEmit>.<UF>.Value IsNot Nothing AndAlso p_xmlNFCE.<nfeProc>.<NFe>.<infNFe>.<emit>.<enderEmit>.<UF>.Value <> "" Then
                        ln &= " - " & p_xmlNFCE.<nfeProc>.<NFe>.<infNFe>.<emit>.<enderEmit>.<UF>.Value
                    End If
                    .Dados.Last.Textos.Last.sbAdicionaValor(Valor:=ln)
                End If

                ' The phone row is printed even without an enderEmit block. It is added as a value
                ' on the last text element created, which is the second address line when an
                ' address exists.
                p_objImpressao = fnChecaVariante(p_objImpressao, 3, 3)

                ' Telefone
                Dim strTexto As String = "Telefone "
                ' Without a phone number, only the word "Telefone " is printed. With one, the
                ' formatted number follows " : ".
                If p_xmlNFCE.<nfeProc>.<NFe>.<infNFe>.<emit>.<enderEmit>.<fone>.Value IsNot Nothing AndAlso p_xmlNFCE.<nfeProc>.<NFe>.<infNFe>.<emit>.<enderEmit>.<fone>.Value <> "" Then
                    strTexto &= " : " & Globais.fnFormataTelefone(p_xmlNFCE.<nfeProc>.<NFe>.<infNFe>.<emit>.<enderEmit>.<fone>.Value)
                End If
                .Dados.Last.Textos.Last.sbAdicionaValor(Valor:=strTexto)

                ' Horizontal rules are drawn from x 0 to 76 at the current row. The spacing calls
                ' on each side separate them from the text around them.
                p_objImpressao = fnChecaVariante(p_objImpressao, 3, 3)
                ' Linha
                .Dados.Last.sbAdicionaLinha(Color.Black, 0, 0, sngVariante, 76, sngVariante)
                ' The next three rows form the fixed receipt title block, all centred at Left 37.
                ' The third row uses a smaller bold font.
                p_objImpressao = fnChecaVariante(p_objImpressao, 3, 5)
                ' Texto DANFE NFC-e
                .Dados.Last.sbAdicionaTexto(ForeColor:=Color.Black, Font:="LUCIDA SANS UNICODE", FontSize:=8, Left:=37, Top:=sngVariante, FontStyle:=FontStyle.Regular, enm_AlinHorizontal:=basAlinhamento.enmAlinHorizontal.Centro)
                .Dados.Last.Textos.Last.sbAdicionaValor(Valor:="DANFE NFC-e Documento Auxiliar")
                p_objImpressao = fnChecaVariante(p_objImpressao, 5, 5)
                ' Texto da Nota Fiscal de Consumidor Eletrônica
                .Dados.Last.sbAdicionaTexto(ForeColor:=Color.Black, Font:="LUCIDA SANS UNICODE", FontSize:=8, Left:=37, Top:=sngVariante, FontStyle:=FontStyle.Regular, enm_AlinHorizontal:=basAlinhamento.enmAlinHorizontal.Centro)
                .Dados.Last.Textos.Last.sbAdicionaValor(Valor:="da Nota Fiscal de Consumidor Eletrônica")
                p_objImpressao = fnChecaVariante(p_objImpressao, 5, 3)
                ' Texto Nota Fiscal de Consumidor Eletrônica
                .Dados.Last.sbAdicionaTexto(ForeColor:=Color.Black, Font:="LUCIDA SANS UNICODE", FontSize:=7, Left:=37, Top:=sngVariante, FontStyle:=FontStyle.Bold, enm_AlinHorizontal:=basAlinhamento.enmAlinHorizontal.Centro)
                .Dados.Last.Textos.Last.sbAdicionaValor(Valor:="Não permite aproveitamento de créditos de ICMS")
                p_objImpressao = fnChecaVariante(p_objImpressao, 3, 3)
                ' Linha
                .Dados.Last.sbAdicionaLinha(Color.Black, 0, 0, sngVariante, 76, sngVariante)

                ' The gap before the next block depends on whether the item table follows: 4 when
                ' it does, 5 when the page goes straight to the totals.
                p_objImpressao = fnChecaVariante(p_objImpressao, 3, IIf(p_blnCompleta = True, 4, 5))

                ' In the short form the column header, the item rows and their closing rule are
                ' all skipped. The item count below is still printed.
                If p_blnCompleta Then
                    ' Cabecalho descriçao
                    .Dados.Last.sbAdicionaTexto(ForeColor:=Color.Black, Font:="LUCIDA SANS UNICODE", FontSize:=8, Left:=1, Top:=sngVariante, FontStyle:=FontStyle.Bold, enm_AlinHorizontal:=basAlinhamento.enmAlinHorizontal.Centro)
                    ' The column header takes two rows. The first row holds number, description
                    ' and code, and after a (4, 2) spacing call the second holds quantity, unit,
                    ' unit price and line total.
                    .Dados.Last.Textos.Last.sbAdicionaValor(Valor:="Nº")
                    .Dados.Last.sbAdicionaTexto(ForeColor:=Color.Black, Font:="LUCIDA SANS UNICODE", FontSize:=8, Left:=29, Top:=sngVariante, FontStyle:=FontStyle.Bold, enm_AlinHorizontal:=basAlinhamento.enmAlinHorizontal.Esquerda)
                    .Dados.Last.Textos.Last.sbAdicionaValor(Valor:="Descrição")
                    .Dados.Last.sbAdicionaTexto(ForeColor:=Color.Black, Font:="LUCIDA SANS UNICODE", FontSize:=8, Left:=7, Top:=sngVariante, FontStyle:=FontStyle.Bold, enm_AlinHorizontal:=basAlinhamento.enmAlinHorizontal.Esquerda)
                    .Dados.Last.Textos.Last.sbAdicionaValor(Valor:="Código")
                    p_objImpressao = fnChecaVariante(p_objImpressao, 4, 2)
                    .Dados.Last.sbAdicionaTexto(ForeColor:=Color.Black, Font:="LUCIDA SANS UNICODE", FontSize:=8, Left:=6, Top:=sngVariante, FontStyle:=FontStyle.Bold, enm_AlinHorizontal:=basAlinhamento.enmAlinHorizontal.Esquerda)
                    .Dados.Last.Textos.Last.sbAdicionaValor(Valor:="Qtde.")
                    .Dados.Last.sbAdicionaTexto(ForeColor:=Color.Black, Font:="LUCIDA SANS UNICODE", FontSize:=8, Left:=17, Top:=sngVariante, FontStyle:=FontStyle.Bold, enm_AlinHorizontal:=basAlinhamento.enmAlinHorizontal.Esquerda)
                    .Dados.Last.Textos.Last.sbAdicionaValor(Valor:="Und.")
                    .Dados.Last.sbAdicionaTexto(ForeColor:=Color.Black, Font:="LUCIDA SANS UNICODE", FontSize:=8, Left:=27, Top:=sngVariante, FontStyle:=FontStyle.Bold, enm_AlinHorizontal:=basAlinhamento.enmAlinHorizontal.Esquerda)
                    .Dados.Last.Textos.Last.sbAdicionaValor(Valor:="Val. Unit.(R$)")
                    .Dados.Last.sbAdicionaTexto(ForeColor:=Color.Black, Font:="LUCIDA SANS UNICODE", FontSize:=8, Left:=50, Top:=sngVariante, FontStyle:=FontStyle.Bold, enm_AlinHorizontal:=basAlinhamento.enmAlinHorizontal.Esquerda)
                    .Dados.Last.Textos.Last.sbAdicionaValor(Valor:="Valor Total(R$)")
                    p_objImpressao = fnChecaVariante(p_objImpressao, 2, 3)
                    ' Linha
                    .Dados.Last.sbAdicionaLinha(Color.Silver, 0, 0, sngVariante, 76, sngVariante)

                    ' CONST_AlturaLinhaItem is used as the second spacing value right before the
                    ' item rows are added.
                    p_objImpressao = fnChecaVariante(p_objImpressao, 3, CONST_AlturaLinhaItem)


                    ' fnMontaItens receives the current basImpressao and the XML and returns the
                    ' object used from here on. The rows for each det element are produced there.
                    p_objImpressao = fnMontaItens(p_objImpressao, p_xmlNFCE)

                    p_objImpressao = fnChecaVariante(p_objImpressao, 3, 3)
                    ' Linha
                    .Dados.Last.sbAdicionaLinha(Color.Black, 0, 0, sngVariante, 76, sngVariante)
                    p_objImpressao = fnChecaVariante(p_objImpressao, 3, 5)

                End If

                '' Quantidade total
                .Dados.Last.sbAdicionaTexto(ForeColor:=Color.Black, Font:="LUCIDA SANS UNICODE", FontSize:=8, Left:=1, Top:=sngVariante, FontStyle:=FontStyle.Bold, enm_AlinHorizontal:=basAlinhamento.enmAlinHorizontal.Centro)
                .Dados.Last.Textos.Last.sbAdicionaValor(Valor:="QTD. TOTAL DE ITENS")
                .Dados.Last.sbAdicionaTexto(ForeColor:=Color.Black, Font:="LUCIDA SANS UNICODE", FontSize:=8, Left:=73, Top:=sngVariante, enm_AlinHorizontal:=basAlinhamento.enmAlinHorizontal.Direita)
                ' This is the number of det elements, which is the number of item lines, not the
                ' sum of quantities. Three lines with quantity 2 each print 3.
                .Dados.Last.Textos.Last.sbAdicionaValor(Valor:=p_xmlNFCE.<nfeProc>.<NFe>.<infNFe>.<det>.Count)

                p_objImpressao = fnChecaVariante(p_objImpressao, 5, 5)
                ' Desconto
                .Dados.Last.sbAdicionaTexto(ForeColor:=Color.Black, Font:="LUCIDA SANS UNICODE", FontSize:=8, Left:=1, Top:=sngVariante, FontStyle:=FontStyle.Bold, enm_AlinHorizontal:=basAlinhamento.enmAlinHorizontal.Centro)
                .Dados.Last.Textos.Last.sbAdicionaValor(Valor:="DESCONTOS (R$)")
                .Dados.Last.sbAdicionaTexto(ForeColor:=Color.Black, Font:="LUCIDA SANS UNICODE", FontSize:=8, Left:=73, Top:=sngVariante, enm_AlinHorizontal:=basAlinhamento.enmAlinHorizontal.Direita)

                If p_xmlNFCE.<nfeProc>.<NFe>.<infNFe>.<total>.<ICMSTot>.<vDesc>.Value IsNot Nothing Then
                    ' A missing vDesc prints the literal "0,00", written with a comma decimal
                    ' separator. A present value is converted with fnToDbl and then formatted as
                    ' money.
                    .Dados.Last.Textos.Last.sbAdicionaValor(Valor:=Globais.fnFormataValorMonetario(Globais.fnToDbl(p_xmlNFCE.<nfeProc>.<NFe>.<infNFe>.<total>.<ICMSTot>.<vDesc>.Value)))
                Else
                    .Dados.Last.Textos.Last.sbAdicionaValor(Valor:="0,00")
                End If


                p_objImpressao = fnChecaVariante(p_objImpressao, 5, 5)
                ' Acrescimo
                .Dados.Last.sbAdicionaTexto(ForeColor:=Color.Black, Font:="LUCIDA SANS UNICODE", FontSize:=8, Left:=1, Top:=sngVariante, FontStyle:=FontStyle.Bold, enm_AlinHorizontal:=basAlinhamento.enmAlinHorizontal.Centro)
                .Dados.Last.Textos.Last.sbAdicionaValor(Valor:="ACRÉSCIMOS (R$)")
                .Dados.Last.sbAdicionaTexto(ForeColor:=Color.Black, Font:="LUCIDA SANS UNICODE", FontSize:=8, Left:=73, Top:=sngVariante, enm_AlinHorizontal:=basAlinhamento.enmAlinHorizontal.Direita)

                ' Additions come from vOutro, with the same "0,00" fallback as discounts.
                If p_xmlNFCE.<nfeProc>.<NFe>.<infNFe>.<total>.<ICMSTot>.<vOutro>.Value IsNot Nothing Then
                    .Dados.Last.Textos.Last.sbAdicionaValor(Valor:=Globais.fnFormataValorMonetario(Globais.fnToDbl(p_xmlNFCE.<nfeProc>.<NFe>.<infNFe>.<total>.<ICMSTot>.<vOutro>.Value)))
                Else
                    .Dados.Last.Textos.Last.sbAdicionaValor(Valor:="0,00")
                End If


                p_objImpressao = fnChecaVariante(p_objImpressao, 5, 5)
                ' Valor total
                .Dados.Last.sbAdicionaTexto(ForeColor:=Color.Black, Font:="LUCIDA SANS UNICODE", FontSize:=8, Left:=1, Top:=sngVariante, FontStyle:=FontStyle.Bold, enm_AlinHorizontal:=basAlinhamento.enmAlinHorizontal.Centro)
                .Dados.Last.Textos.Last.sbAdicionaValor(Valor:="VALOR TOTAL (R$)")
                .Dados.Last.sbAdicionaTexto(ForeColor:=Color.Black, Font:="LUCIDA SANS UNICODE", FontSize:=8, Left:=73, Top:=sngVariante, enm_AlinHorizontal:=basAlinhamento.enmAlinHorizontal.Direita)
                ' vNF is formatted without a presence check, so whatever fnToDbl returns for a
                ' missing total is what prints.
                .Dados.Last.Textos.Last.sbAdicionaValor(Valor:=Globais.fnFormataValorMonetario(Globais.fnToDbl(p_xmlNFCE.<nfeProc>.<NFe>.<infNFe>.<total>.<ICMSTot>.<vNF>.Value)))

                p_objImpressao = fnChecaVariante(p_objImpressao, 5, 5)
                ' Pagamento
                .Dados.Last.sbAdicionaTexto(ForeColor:=Color.Black, Font:="LUCIDA SANS UNICODE", FontSize:=8, Left:=1, Top:=sngVariante, FontStyle:=FontStyle.Bold, enm_AlinHorizontal:=basAlinhamento.enmAlinHorizontal.Centro)
                .Dados.Last.Textos.Last.sbAdicionaValor(Valor:="FORMA DE PAGAMENTO")
                .Dados.Last.sbAdicionaTexto(ForeColor:=Color.Black, Font:="LUCIDA SANS UNICODE", FontSize:=8, Left:=49, Top:=sngVariante, FontStyle:=FontStyle.Bold, enm_AlinHorizontal:=basAlinhamento.enmAlinHorizontal.Esquerda)
                .Dados.Last.Textos.Last.sbAdicionaValor(Valor:="Valor Pago (R$)")

                ' Each payment row has a method label centred from Left 1 and an amount
                ' right-aligned at Left 73, both on the same Top.
                p_objImpressao = fnChecaVariante(p_objImpressao, 5, 4)

                ' Value of an XML axis is that of the first matching element, or Nothing when none
                ' exists. Payments nested as detPag are listed here, and otherwise the loop below
                ' reads tPag and vPag directly under each pag element. The ElseIf is the exact
                ' negation, so one of the two loops always runs.
                If p_xmlNFCE.<nfeProc>.<NFe>.<infNFe>.<pag>.<detPag>.Value IsNot Nothing Then

                    For i = 0 To p_xmlNFCE.<nfeProc>.<NFe>.<infNFe>.<pag>.<detPag>.Count - 1

                        .Dados.Last.sbAdicionaTexto(ForeColor:=Color.Black, Font:="LUCIDA SANS UNICODE", FontSize:=8, Left:=1, Top:=sngVariante, FontStyle:=FontStyle.Regular, enm_AlinHorizontal:=basAlinhamento.enmAlinHorizontal.Centro)

                        ' tPag must exist in every detPag, because Trim runs on its Value. A code
                        ' missing from this list, such as "20", adds the label element with no
                        ' value, and the amount is still printed.
                        Select Case p_xmlNFCE.<nfeProc>.<NFe>.<infNFe>.<pag>.<detPag>(i).<tPag>.Value.Trim

                            Case "01"
                                ' Example: tPag "03" prints "Cartão de Crédito", and the vPag from
                                ' the same detPag prints in the right-hand column.
                                .Dados.Last.Textos.Last.sbAdicionaValor(Valor:="Dinheiro")

                            Case "02"
                                .Dados.Last.Textos.Last.sbAdicionaValor(Valor:="Cheque")

                            Case "03"
                                .Dados.Last.Textos.Last.sbAdicionaValor(Valor:="Cartão de Crédito")

                            Case "04"
                                .Dados.Last.Textos.Last.sbAdicionaValor(Valor:="Cartão de Débito")

                            Case "05"
                                .Dados.Last.Textos.Last.sbAdicionaValor(Valor:="Crédito Loja")

                            Case "10"
                                .Dados.Last.Textos.Last.sbAdicionaValor(Valor:="Vale Alimentação")

                            Case "11"
                                .Dados.Last.Textos.Last.sbAdicionaValor(Valor:="Vale Refeição")

                            Case "12"
                                .Dados.Last.Textos.Last.sbAdicionaValor(Valor:="Vale Presente")

                            Case "13"
                                .Dados.Last.Textos.Last.sbAdicionaValor(Valor:="Vale Combustível")

                            Case "14"
                                .Dados.Last.Textos.Last.sbAdicionaValor(Valor:="Duplicata Mercantil")

                            Case "15"
                                .Dados.Last.Textos.Last.sbAdicionaValor(Valor:="Boleto Bancário")

                            Case "16"
                                .Dados.Last.Textos.Last.sbAdicionaValor(Valor:="Depósito Bancário")

                            Case "17"
                                .Dados.Last.Textos.Last.sbAdicionaValor(Valor:="PIX")

                            Case "18"
                                .Dados.Last.Textos.Last.sbAdicionaValor(Valor:="Transferência Bancária")

                            Case "19"
                                .Dados.Last.Textos.Last.sbAdicionaValor(Valor:="Cashback/Crédito Virtual")

                            Case "90"
                                .Dados.Last.Textos.Last.sbAdicionaValor(Valor:="Sem Pagamento")

                            Case "99"
                                .Dados.Last.Textos.Last.sbAdicionaValor(Valor:=" Outros")

                        End Select


                        .Dados.Last.sbAdicionaTexto(ForeColor:=Color.Black, Font:="LUCIDA SANS UNICODE", FontSize:=8, Left:=73, Top:=sngVariante, enm_AlinHorizontal:=basAlinhamento.enmAlinHorizontal.Direita)
                        ' A detPag without vPag leaves the right-hand element with no value, and
                        ' the loop continues to the next payment.
                        If p_xmlNFCE.<nfeProc>.<NFe>.<infNFe>.<pag>.<detPag>(i).<vPag>.Value IsNot Nothing Then
                            If p_xmlNFCE.<nfeProc>.<NFe>.<infNFe>.<pag>.<detPag>(i).<tPag>.Value.Trim <> "05" Then
                                .Dados.Last.Textos.Last.sbAdicionaValor(Valor:=Globais.fnFormataValorMonetario(Globais.fnToDbl(p_xmlNFCE.<nfeProc>.<NFe>.<infNFe>.<pag>.<detPag>(i).<vPag>.Value)))
                            Else
                                .Dados.Last.Textos.Last.sbAdicionaValor(Valor:=Globais.fnFormataValorMonetario(Globais.fnToDbl(p_xmlNFCE.<nfeProc>.<NFe>.<infNFe>.<pag>.<detPag>(i).<vPag>.Value)))
                            End If

                        End If
                        ' Rows inside the list are separated by 4, and the last row by 3. With two
                        ' payments, i = 0 uses 4 and i = 1 uses 3.
                        p_objImpressao = fnChecaVariante(p_objImpressao, 4, IIf(i <> p_xmlNFCE.<nfeProc>.<NFe>.<infNFe>.<pag>.<detPag>.Count - 1, 4, 3))
                    Next

                ElseIf p_xmlNFCE.<nfeProc>.<NFe>.<infNFe>.<pag>.<detPag>.Value Is Nothing Then

                    ' This form has no detPag, so tPag and vPag are read from each pag element.
                    ' Its code list is shorter than the detPag list: codes such as "15" or "17"
                    ' get an empty label here.
                    For i = 0 To p_xmlNFCE.<nfeProc>.<NFe>.<infNFe>.<pag>.Count - 1

                        .Dados.Last.sbAdicionaTexto(ForeColor:=Color.Black, Font:="LUCIDA SANS UNICODE", FontSize:=8, Left:=1, Top:=sngVariante, FontStyle:=FontStyle.Regular, enm_AlinHorizontal:=basAlinhamento.enmAlinHorizontal.Centro)

                        Select Case p_xmlNFCE.<nfeProc>.<NFe>.<infNFe>.<pag>(i).<tPag>.Value.Trim

                            Case "01"
                                .Dados.Last.Textos.Last.sbAdicionaValor(Valor:="Dinheiro")

                            Case "02"
                                .Dados.Last.Textos.Last.sbAdicionaValor(Valor:="Cheque")

                            Case "03"
                                .Dados.Last.Textos.Last.sbAdicionaValor(Valor:="Cartão de Crédito")

                            Case "04"
                                .Dados.Last.Textos.Last.sbAdicionaValor(Valor:="Cartão de Débito")

                            Case "05"
                                .Dados.Last.Textos.Last.sbAdicionaValor(Valor:="Crédito Loja")

                            Case "10"
                                .Dados.Last.Textos.Last.sbAdicionaValor(Valor:="Vale Alimentação")

                            Case "11"
                                .Dados.Last.Textos.Last.sbAdicionaValor(Valor:="Vale Refeição")

                            Case "12"
                                .Dados.Last.Textos.Last.sbAdicionaValor(Valor:="Vale Presente")

                            Case "13"
                                .Dados.Last.Textos.Last.sbAdicionaValor(Valor:="Vale Combustível")

                            Case "99"
                                .Dados.Last.Textos.Last.sbAdicionaValor(Valor:=" Outros")

                        End Select

                        .Dados.Last.sbAdicionaTexto(ForeColor:=Color.Black, Font:="LUCIDA SANS UNICODE", FontSize:=8, Left:=73, Top:=sngVariante, enm_AlinHorizontal:=basAlinhamento.enmAlinHorizontal.Direita)
                        If p_xmlNFCE.<nfeProc>.<NFe>.<infNFe>.<pag>(i).<vPag>.Value IsNot Nothing Then
                            If p_xmlNFCE.<nfeProc>.<NFe>.<infNFe>.<pag>(i).<tPag>.Value.Trim <> "05" Then
                                .Dados.Last.Textos.Last.sbAdicionaValor(Valor:=Globais.fnFormataValorMonetario(Globais.fnToDbl(p_xmlNFCE.<nfeProc>.<NFe>.<infNFe>.<pag>(i).<vPag>.Value)))
                            Else
                                .Dados.Last.Textos.Last.sbAdicionaValor(Valor:=Globais.fnFormataValorMonetario(Globais.fnToDbl(p_xmlNFCE.<nfeProc>.<NFe>.<infNFe>.<pag>(i).<vPag>.Value)))
                            End If

                        End If
                        ' Row spacing follows the same rule as the detPag loop: 4 between rows and
                        ' 3 after the last pag.
                        p_objImpressao = fnChecaVariante(p_objImpressao, 4, IIf(i <> p_xmlNFCE.<nfeProc>.<NFe>.<infNFe>.<pag>.Count - 1, 4, 3))
                    Next

                End If

                ' The change row appears only when vTroco exists and converts to a value above
                ' zero. A vTroco of zero or a missing one prints nothing and adds no spacing.
                If p_xmlNFCE.<nfeProc>.<NFe>.<infNFe>.<pag>.<vTroco>.Value IsNot Nothing AndAlso Globais.fnToDbl(p_xmlNFCE.<nfeProc>.<NFe>.<infNFe>.<pag>.<vTroco>.Value) > 0 Then
                    ' Troco
                    .Dados.Last.sbAdicionaTexto(ForeColor:=Color.Black, Font:="LUCIDA SANS UNICODE", FontSize:=8, Left:=1, Top:=sngVariante, FontStyle:=FontStyle.Regular, enm_AlinHorizontal:=basAlinhamento.enmAlinHorizontal.Centro)
                    .Dados.Last.Textos.Last.sbAdicionaValor(Valor:="Troco")
                    .Dados.Last.sbAdicionaTexto(ForeColor:=Color.Black, Font:="LUCIDA SANS UNICODE", FontSize:=8, Left:=73, Top:=sngVariante, enm_AlinHorizontal:=basAlinhamento.enmAlinHorizontal.Direita)
                    .Dados.Last.Textos.Last.sbAdicionaValor(Valor:=Globais.fnFormataValorMonetario(Globais.fnToDbl(p_xmlNFCE.<nfeProc>.<NFe>.<infNFe>.<pag>.<vTroco>.Value)))

                    p_objImpressao = fnChecaVariante(p_objImpressao, 5, 4)
                End If

                ' TOTAL DA NFC-e
                .Dados.Last.sbAdicionaLinha(Color.Black, 0, 0, sngVariante, 76, sngVariante)

                ' The tax-information block prints a bold heading, a centred line citing the law,
                ' and then one row with the total tax amount and its percentage of the invoice
                ' total.
                p_objImpressao = fnChecaVariante(p_objImpressao, 3, 4)
                ' Informação dos Tributos Totais Incidentes (Lei Federal 12.741/2012)
                .Dados.Last.sbAdicionaTexto(ForeColor:=Color.Black, Font:="LUCIDA SANS UNICODE", FontSize:=8, Left:=1, Top:=sngVariante, FontStyle:=FontStyle.Bold, enm_AlinHorizontal:=basAlinhamento.enmAlinHorizontal.Centro)
                .Dados.Last.Textos.Last.sbAdicionaValor(Valor:="Informação dos Tributos Totais Incidentes (R$)")

                p_objImpressao = fnChecaVariante(p_objImpressao, 4, 3)

                .Dados.Last.sbAdicionaTexto(ForeColor:=Color.Black, Font:="LUCIDA SANS UNICODE", FontSize:=8, Left:=1, Top:=sngVariante, FontStyle:=FontStyle.Regular, enm_AlinHorizontal:=basAlinhamento.enmAlinHorizontal.Centro)
                .Dados.Last.Textos.Last.sbAdicionaValor(Valor:="(Lei Federal 12.741/2012)")

                p_objImpressao = fnChecaVariante(p_objImpressao, 3, 3)

                Dim dblAliquota As Double
                ' The percentage is vTotTrib divided by vNF, times 100. For example, 12.5 and 50
                ' give 25, printed as money formatting followed by "%". A missing vTotTrib or a
                ' zero vNF sets it to 0 and skips the division.
                If p_xmlNFCE.<nfeProc>.<NFe>.<infNFe>.<total>.<ICMSTot>.<vTotTrib>.Value IsNot Nothing AndAlso Globais.fnToDbl(p_xmlNFCE.<nfeProc>.<NFe>.<infNFe>.<total>.<ICMSTot>.<vNF>.Value) <> 0 Then
                    dblAliquota = (Globais.fnToDbl(p_xmlNFCE.<nfeProc>.<NFe>.<infNFe>.<total>.<ICMSTot>.<vTotTrib>.Value) / Globais.fnToDbl(p_xmlNFCE.<nfeProc>.<NFe>.<infNFe>.<total>.<ICMSTot>.<vNF>.Value)) * 100
                Else
                    dblAliquota = 0
                End If

                .Dados.Last.sbAdicionaTexto(ForeColor:=Color.Black, Font:="LUCIDA SANS UNICODE", FontSize:=8, Left:=73, Top:=sngVariante, FontStyle:=FontStyle.Regular, enm_AlinHorizontal:=basAlinhamento.enmAlinHorizontal.Direita)

                ' Without vTotTrib, only "0,00" is printed, with no percentage in parentheses.
                If p_xmlNFCE.<nfeProc>.<NFe>.<infNFe>.<total>.<ICMSTot>.<vTotTrib>.Value IsNot Nothing Then
                    ' Aliquota
                    .Dados.Last.Textos.Last.sbAdicionaValor(Valor:=Globais.fnFormataValorMonetario(Globais.fnToDbl(p_xmlNFCE.<nfeProc>.<NFe>.<infNFe>.<total>.<ICMSTot>.<vTotTrib>.Value)) & " (" & Globais.fnFormataValorMonetario(dblAliquota) & "%)")

                Else
                    ' Aliquota
                    .Dados.Last.Textos.Last.sbAdicionaValor(Valor:="0,00")

                End If

                p_objImpressao = fnChecaVariante(p_objImpressao, 3, 3)
                ' Linha
                .Dados.Last.sbAdicionaLinha(Color.Black, 0, 0, sngVariante, 76, sngVariante)

                p_objImpressao = fnChecaVariante(p_objImpressao, 3, 3)

                .Dados.Last.sbAdicionaTexto(ForeColor:=Color.Black, Font:="LUCIDA SANS UNICODE", FontSize:=8, Left:=1, Top:=sngVariante, FontStyle:=FontStyle.Regular, enm_AlinHorizontal:=basAlinhamento.enmAlinHorizontal.Centro)
                ' The seller name comes from objDadosExtras. With an empty Vendedor the row still
                ' prints "Vendedor : ".
                .Dados.Last.Textos.Last.sbAdicionaValor(Valor:="Vendedor : " & objDadosExtras.Vendedor)

                p_objImpressao = fnChecaVariante(p_objImpressao, 3, 3)
                ' Linah
                .Dados.Last.sbAdicionaLinha(Color.Black, 0, 0, sngVariante, 76, sngVariante)

                p_objImpressao = fnChecaVariante(p_objImpressao, 3, 3)

                Dim lstMensagem() As String
                ' The custom message is wrapped into lines of CONST_LarguraMensagem width before
                ' printing. In the test environment (tpAmb 2) the test-environment sentence is
                ' appended before wrapping. Mensagem must not be Nothing, because Trim is called
                ' on it.
                If objDadosExtras.Mensagem.Trim <> "" Then

                    If p_xmlNFCE.<nfeProc>.<protNFe>.<infProt>.<tpAmb>.Value <> 2 Then
                        lstMensagem = Globais.fnQuebraTexto(objDadosExtras.Mensagem, CONST_LarguraMensagem)
                    Else
                        lstMensagem = Globais.fnQuebraTexto(objDadosExtras.Mensagem & " NFc-e emitido em ambiente de homologação.", CONST_LarguraMensagem)
                    End If

                    ' The loop reuses strTexto, declared earlier for the phone row, as its control
                    ' variable. Each wrapped line gets its own centred text element and a (3, 3)
                    ' spacing call.
                    For Each strTexto In lstMensagem
                        .Dados.Last.sbAdicionaTexto(ForeColor:=Color.Black, Font:="LUCIDA SANS UNICODE", FontSize:=8, Left:=1, Top:=sngVariante, FontStyle:=FontStyle.Regular, enm_AlinHorizontal:=basAlinhamento.enmAlinHorizontal.Centro)
                        .Dados.Last.Textos.Last.sbAdicionaValor(Valor:=strTexto)
                        p_objImpressao = fnChecaVariante(p_objImpressao, 3, 3)
                    Next
                    ' ' Linha
                    .Dados.Last.sbAdicionaLinha(Color.Black, 0, 0, sngVariante, 76, sngVariante)

                    p_objImpressao = fnChecaVariante(p_objImpressao, 3, 3)

                ElseIf p_xmlNFCE.<nfeProc>.<protNFe>.<infProt>.<tpAmb>.Value = 2 Then

                    .Dados.Last.sbAdicionaTexto(ForeColor:=Color.Black, Font:="LUCIDA SANS UNICODE", FontSize:=8, Left:=1, Top:=sngVariante, FontStyle:=FontStyle.Regular, enm_AlinHorizontal:=basAlinhamento.enmAlinHorizontal.Centro)
                    .Dados.Last.Textos.Last.sbAdicionaValor(Valor:="NFc-e emitido em ambiente de homologação.")

                    p_objImpressao = fnChecaVariante(p_objImpressao, 3, 3)
                    ' ' Linha
                    .Dados.Last.sbAdicionaLinha(Color.Black, 0, 0, sngVariante, 76, sngVariante)

                    p_objImpressao = fnChecaVariante(p_objImpressao, 3, 4)

                End If


                ' Numero e serie
                .Dados.Last.sbAdicionaTexto(ForeColor:=Color.Black, Font:="LUCIDA SANS UNICODE", FontSize:=8, Left:=37, Top:=sngVariante, FontStyle:=FontStyle.Regular, enm_AlinHorizontal:=basAlinhamento.enmAlinHorizontal.Centro, LargurePapel:=73)
                ' "#NumNF", "#Serie", "#DataHora" and the consumer document tokens below are
                ' stored as literal text. This method does not replace them with invoice values.
                .Dados.Last.Textos.Last.sbAdicionaValor(Valor:="Número #NumNF Série #Serie")
                p_objImpressao = fnChecaVariante(p_objImpressao, 4, 5)

                ' Data emissao
                .Dados.Last.sbAdicionaTexto(ForeColor:=Color.Black, Font:="LUCIDA SANS UNICODE", FontSize:=8, Left:=37, Top:=sngVariante, FontStyle:=FontStyle.Regular, enm_AlinHorizontal:=basAlinhamento.enmAlinHorizontal.Centro, LargurePapel:=73)
                .Dados.Last.Textos.Last.sbAdicionaValor(Valor:="Emissao #DataHora")
                p_objImpressao = fnChecaVariante(p_objImpressao, 5, 4)

                ' Texto de consulta pela chave de acesso em
                .Dados.Last.sbAdicionaTexto(ForeColor:=Color.Black, Font:="LUCIDA SANS UNICODE", FontSize:=8, Left:=37, Top:=sngVariante, FontStyle:=FontStyle.Regular, enm_AlinHorizontal:=basAlinhamento.enmAlinHorizontal.Centro, LargurePapel:=73)
                .Dados.Last.Textos.Last.sbAdicionaValor(Valor:="Consulte Pela Chave de Acesso em")
                p_objImpressao = fnChecaVariante(p_objImpressao, 4, 10)
                ' Texto
                .Dados.Last.sbAdicionaTexto(ForeColor:=Color.Black, Font:="LUCIDA SANS UNICODE", FontSize:=8, Left:=37, Top:=sngVariante, FontStyle:=FontStyle.Regular, enm_AlinHorizontal:=basAlinhamento.enmAlinHorizontal.Centro, LargurePapel:=65)
                ' Endereco de consulta
                If objEmpresa.Uf <> "AL" Then
                    ' A long address is split into two values on the same text element. A
                    ' 55-character address becomes its first 40 characters followed by the
                    ' remaining 15.
                    If objDadosExtras.EnderecoSEFAZCons.Length > 40 Then
                        .Dados.Last.Textos.Last.sbAdicionaValor(Valor:=objDadosExtras.EnderecoSEFAZCons.Substring(0, 40))
                        .Dados.Last.Textos.Last.sbAdicionaValor(Valor:=objDadosExtras.EnderecoSEFAZCons.Substring(40))
                    Else
                        .Dados.Last.Textos.Last.sbAdicionaValor(Valor:=objDadosExtras.EnderecoSEFAZCons)
                    End If

                Else
                    .Dados.Last.Textos.Last.sbAdicionaValor(Valor:="http://nfce.sefaz.al.gov.br/consultaNFCe.htm")
                End If

                ' The gap of 10 before and 4 after leaves room for the consultation address row.
                ' The access key that follows uses a 7-point font.
                p_objImpressao = fnChecaVariante(p_objImpressao, 10, 4)
                ' Chave de acesso
                .Dados.Last.sbAdicionaTexto(ForeColor:=Color.Black, Font:="LUCIDA SANS UNICODE", FontSize:=8, Left:=37, Top:=sngVariante, FontStyle:=FontStyle.Regular, enm_AlinHorizontal:=basAlinhamento.enmAlinHorizontal.Centro, LargurePapel:=73)
                .Dados.Last.Textos.Last.sbAdicionaValor(Valor:="CHAVE DE ACESSO")
                p_objImpressao = fnChecaVariante(p_objImpressao, 4, 3)
                .Dados.Last.sbAdicionaTexto(ForeColor:=Color.Black, Font:="LUCIDA SANS UNICODE", FontSize:=7, Left:=37, Top:=sngVariante, FontStyle:=FontStyle.Regular, enm_AlinHorizontal:=basAlinhamento.enmAlinHorizontal.Centro, LargurePapel:=73)
                ' The access key is read from protNFe, not from the infNFe Id.
                .Dados.Last.Textos.Last.sbAdicionaValor(Valor:=p_xmlNFCE.<nfeProc>.<protNFe>.<infProt>.<chNFe>.Value)
                p_objImpressao = fnChecaVariante(p_objImpressao, 3, 3)
                ' Linha
                .Dados.Last.sbAdicionaLinha(Color.Black, 0, 0, sngVariante, 76, sngVariante)
                p_objImpressao = fnChecaVariante(p_objImpressao, 3, 5)
                ' Consumidor
                If p_xmlNFCE.<nfeProc>.<NFe>.<infNFe>.<dest>.Value IsNot Nothing Then
                    .Dados.Last.sbAdicionaTexto(ForeColor:=Color.Black, Font:="LUCIDA SANS UNICODE", FontSize:=8, Left:=37, Top:=sngVariante, FontStyle:=FontStyle.Regular, enm_AlinHorizontal:=basAlinhamento.enmAlinHorizontal.Centro, LargurePapel:=73)
                    .Dados.Last.Textos.Last.sbAdicionaValor(Valor:="CONSUMIDOR")
                    p_objImpressao = fnChecaVariante(p_objImpressao, 5, 4)

                    .Dados.Last.sbAdicionaTexto(ForeColor:=Color.Black, Font:="LUCIDA SANS UNICODE", FontSize:=8, Left:=37, Top:=sngVariante, FontStyle:=FontStyle.Regular, enm_AlinHorizontal:=basAlinhamento.enmAlinHorizontal.Centro, LargurePapel:=73)
                    .Dados.Last.Textos.Last.sbAdicionaValor(Valor:="#TipoDocumento: #NumeroDocumento")
                    p_objImpressao = fnChecaVariante(p_objImpressao, 4, 4)
                    ' Nome consumidor
                    .Dados.Last.sbAdicionaTexto(ForeColor:=Color.Black, Font:="LUCIDA SANS UNICODE", FontSize:=8, Left:=37, Top:=sngVariante, FontStyle:=FontStyle.Regular, enm_AlinHorizontal:=basAlinhamento.enmAlinHorizontal.Centro)
                    ' When dest has no xNome, the text element is still added but gets no value.
                    If p_xmlNFCE.<nfeProc>.<NFe>.<infNFe>.<dest>.<xNome>.Value IsNot Nothing Then
                        .Dados.Last.Textos.Last.sbAdicionaValor(Valor:=p_xmlNFCE.<nfeProc>.<NFe>.<infNFe>.<dest>.<xNome>.Value)
                    End If

                    ' The spacing after the name is 4 when an address follows and 3 when the block
                    ' ends with the name.
                    p_objImpressao = fnChecaVariante(p_objImpressao, 4, IIf(p_xmlNFCE.<nfeProc>.<NFe>.<infNFe>.<dest>.<enderDest>.Value IsNot Nothing, 4, 3))


                    ' Endereço
                    If p_xmlNFCE.<nfeProc>.<NFe>.<infNFe>.<dest>.<enderDest>.Value IsNot Nothing Then
                        .Dados.Last.sbAdicionaTexto(ForeColor:=Color.Black, Font:="LUCIDA SANS UNICODE", FontSize:=8, Left:=37, Top:=sngVariante, FontStyle:=FontStyle.Regular, enm_AlinHorizontal:=basAlinhamento.enmAlinHorizontal.Centro)
                        Dim ln As String = ""
                        If p_xmlNFCE.<nfeProc>.<NFe>.<infNFe>.<dest>.<enderDest>.<xLgr>.Value IsNot Nothing AndAlso p_xmlNFCE.<nfeProc>.<NFe>.<infNFe>.<dest>.<enderDest>.<xLgr>.Value <> "" Then
                            ln &= p_xmlNFCE.<nfeProc>.<NFe>.<infNFe>.<dest>.<enderDest>.<xLgr>.Value
                        End If
                        If p_xmlNFCE.<nfeProc>.<NFe>.<infNFe>.<dest>.<enderDest>.<nro>.Value IsNot Nothing AndAlso p_xmlNFCE.<nfeProc>.<NFe>.<infNFe>.<dest>.<enderDest>.<nro>.Value <> "" Then
                            ln &= ", " & p_xmlNFCE.<nfeProc>.<NFe>.<infNFe>.<dest>.<enderDest>.<nro>.Value
                        End If
                        If p_xmlNFCE.<nfeProc>.<NFe>.<infNFe>.<dest>.<enderDest>.<xCpl>.Value IsNot Nothing AndAlso p_xmlNFCE.<nfeProc>.<NFe>.<infNFe>.<dest>.<enderDest>.<xCpl>.Value <> "" Then
                            ln &= " - " & p_xmlNFCE.<nfeProc>.<NFe>.<infNFe>.<dest>.<enderDest>.<xCpl>.Value
                        End If
                        .Dados.Last.Textos.Last.sbAdicionaValor(Valor:=ln)

                        p_objImpressao = fnChecaVariante(p_objImpressao, 4, 3)

                        .Dados.Last.sbAdicionaTexto(ForeColor:=Color.Black, Font:="LUCIDA SANS UNICODE", FontSize:=8, Left:=37, Top:=sngVariante, FontStyle:=FontStyle.Regular, enm_AlinHorizontal:=basAlinhamento.enmAlinHorizontal.Centro)
                        ln = ""

                        If p_xmlNFCE.<nfeProc>.<NFe>.<infNFe>.<dest>.<enderDest>.<xBairro>.Value IsNot Nothing AndAlso p_xmlNFCE.<nfeProc>.<NFe>.<infNFe>.<dest>.<enderDest>.<xBairro>.Value <> "" Then
                            ln &= p_xmlNFCE.<nfeProc>.<NFe>.<infNFe>.<dest>.<enderDest>.<xBairro>.Value
                        End If
                        If p_xmlNFCE.<nfeProc>.<NFe>.<infNFe>.<dest>.<enderDest>.<xMun>.Value IsNot Nothing AndAlso p_xmlNFCE.<nfeProc>.<NFe>.<infNFe>.<dest>.<enderDest>.<xMun>.Value <> "" Then
                            ln &= " - " & p_xmlNFCE.<nfeProc>.<NFe>.<infNFe>.<dest>.<enderDest>.<xMun>.Value
                        End If
                        If p_xmlNFCE.<nfeProc>.<NFe>.<infNFe>.<dest>.<enderDest>.<UF>.Value IsNot Nothing AndAlso p_xmlNFCE.<nfeProc>.<NFe>.<infNFe>.<dest>.<enderDest>.<UF>.Value <> "" Then
                            ln &= " - " & p_xmlNFCE.<nfeProc>.<NFe>.<infNFe>.<dest>.<enderDest>.<UF>.Value
                        End If

                        .Dados.Last.Textos.Last.sbAdicionaValor(Valor:=ln)
                    End If
                Else
                    ' Nao informacao do consumidor
                    .Dados.Last.sbAdicionaTexto(ForeColor:=Color.Black, Font:="LUCIDA SANS UNICODE", FontSize:=8, Left:=37, Top:=sngVariante, FontStyle:=FontStyle.Regular, enm_AlinHorizontal:=basAlinhamento.enmAlinHorizontal.Centro, LargurePapel:=73)

                    ' This line is printed only when the XML has no dest element at all.
                    .Dados.Last.Textos.Last.sbAdicionaValor(Valor:="CONSUMIDOR NÃO INFORMADO")
                End If
                p_objImpressao = fnChecaVariante(p_objImpressao, 3, 3)
                ' Linha
                .Dados.Last.sbAdicionaLinha(Color.Black, 0, 0, sngVariante, 76, sngVariante)
                ' Qrcode
                p_objImpressao = fnChecaVariante(p_objImpressao, 3, 3)
                .Dados.Last.sbAdicionaTexto(ForeColor:=Color.Black, Font:="LUCIDA SANS UNICODE", FontSize:=8, Left:=37, Top:=sngVariante, FontStyle:=FontStyle.Regular, enm_AlinHorizontal:=basAlinhamento.enmAlinHorizontal.Centro, LargurePapel:=73)
                .Dados.Last.Textos.Last.sbAdicionaValor(Valor:="Consulta Via Leitor ")
                ' The spacing of 54 before and after the QR code matches the space reserved for
                ' the 50 by 50 code placed at Left 12.
                p_objImpressao = fnChecaVariante(p_objImpressao, 3, 54)

                ' The QR content string comes from fnMontaQrCode, built from the same XML.
                .Dados.Last.sbAdicionaCodigoDeBarra(basCodigoDeBarra.enmTipoCodigo.QRCode, fnMontaQrCode(p_xmlNFCE), 50, 50, 12, sngVariante, True)
                p_objImpressao = fnChecaVariante(p_objImpressao, 54, 4)
                .Dados.Last.sbAdicionaTexto(ForeColor:=Color.Black, Font:="LUCIDA SANS UNICODE", FontSize:=8, Left:=37, Top:=sngVariante, FontStyle:=FontStyle.Regular, enm_AlinHorizontal:=basAlinhamento.enmAlinHorizontal.Centro, LargurePapel:=73)
                .Dados.Last.Textos.Last.sbAdicionaValor(Valor:="Protocolo de Autorização:")

                p_objImpressao = fnChecaVariante(p_objImpressao, 4, 4)
                .Dados.Last.sbAdicionaTexto(ForeColor:=Color.Black, Font:="LUCIDA SANS UNICODE", FontSize:=8, Left:=37, Top:=sngVariante, FontStyle:=FontStyle.Regular, enm_AlinHorizontal:=basAlinhamento.enmAlinHorizontal.Centro, LargurePapel:=73)
                ' Protocolo
                .Dados.Last.Textos.Last.sbAdicionaValor(Valor:=p_xmlNFCE.<nfeProc>.<protNFe>.<infProt>.<nProt>.Value)
                p_objImpressao = fnChecaVariante(p_objImpressao, 4, 4)
                .Dados.Last.sbAdicionaTexto(ForeColor:=Color.Black, Font:="LUCIDA SANS UNICODE", FontSize:=8, Left:=37, Top:=sngVariante, FontStyle:=FontStyle.Regular, enm_AlinHorizontal:=basAlinhamento.enmAlinHorizontal.Centro, LargurePapel:=73)
                ' Protocolo data
                Dim dtData As Date
                ' dhRecbto is converted implicitly from the XML string to Date. When it is
                ' missing, the current local time is printed instead, and the zzz format adds the
                ' UTC offset.
                If p_xmlNFCE.<nfeProc>.<protNFe>.<infProt>.<dhRecbto>.Value IsNot Nothing Then
                    dtData = p_xmlNFCE.<nfeProc>.<protNFe>.<infProt>.<dhRecbto>.Value
                Else
                    dtData = Now
                End If

                .Dados.Last.Textos.Last.sbAdicionaValor(Valor:=dtData.ToString("dd/MM/yyyy HH:mm:ss zzz"))

                ' The nested IIf picks the gap after the authorization date: 4 when cancelled,
                ' otherwise 3 for a reprint, otherwise 0. All three values are constants, so IIf
                ' evaluating every argument has no side effect.
                p_objImpressao = fnChecaVariante(p_objImpressao, 4, IIf(objDadosExtras.Cancelada = True, 4, IIf(objDadosExtras.Reimpressao = True, 3, 0)))

                ' A cancelled receipt adds the cancellation protocol and its date from
                ' objDadosExtras. These values are not taken from the XML.
                If objDadosExtras.Cancelada = True Then
                    .Dados.Last.sbAdicionaTexto(ForeColor:=Color.Black, Font:="LUCIDA SANS UNICODE", FontSize:=8, Left:=37, Top:=sngVariante, FontStyle:=FontStyle.Regular, enm_AlinHorizontal:=basAlinhamento.enmAlinHorizontal.Centro, LargurePapel:=73)
                    .Dados.Last.Textos.Last.sbAdicionaValor(Valor:="Protocolo de Cancelamento:")

                    p_objImpressao = fnChecaVariante(p_objImpressao, 4, 4)
                    .Dados.Last.sbAdicionaTexto(ForeColor:=Color.Black, Font:="LUCIDA SANS UNICODE", FontSize:=8, Left:=37, Top:=sngVariante, FontStyle:=FontStyle.Regular, enm_AlinHorizontal:=basAlinhamento.enmAlinHorizontal.Centro, LargurePapel:=73)
                    ' Protocolo
                    .Dados.Last.Textos.Last.sbAdicionaValor(Valor:=objDadosExtras.ProtocoloCancelamento)
                    p_objImpressao = fnChecaVariante(p_objImpressao, 4, 4)
                    .Dados.Last.sbAdicionaTexto(ForeColor:=Color.Black, Font:="LUCIDA SANS UNICODE", FontSize:=8, Left:=37, Top:=sngVariante, FontStyle:=FontStyle.Regular, enm_AlinHorizontal:=basAlinhamento.enmAlinHorizontal.Centro, LargurePapel:=73)
                    ' Protocolo data
                    dtData = objDadosExtras.DataHoraCancelamento
                    .Dados.Last.Textos.Last.sbAdicionaValor(Valor:=dtData.ToString("dd/MM/yyyy HH:mm:ss zzz"))
                    ' After the cancellation date, the gap is 3 for a reprint and 0 otherwise,
                    ' matching the rule used for the authorization date.
                    p_objImpressao = fnChecaVariante(p_objImpressao, 4, IIf(objDadosExtras.Reimpressao = True, 3, 0))

                End If

                ' An optional fixed message from configuration is printed after the protocol data,
                ' framed by two (8, 0) spacing calls.
                If Config.IN_MensagemNFCE.Trim.Length > 0 Then
                    p_objImpressao = fnChecaVariante(p_objImpressao, 8, 0)
                    .Dados.Last.sbAdicionaTexto(ForeColor:=Color.Black, Font:="LUCIDA SANS UNICODE", FontSize:=8, Left:=1, Top:=sngVariante, FontStyle:=FontStyle.Regular, enm_AlinHorizontal:=basAlinhamento.enmAlinHorizontal.Centro, LargurePapel:=73)
                    .Dados.Last.Textos.Last.sbAdicionaValor(Valor:=Config.IN_MensagemNFCE.Trim)
                    p_objImpressao = fnChecaVariante(p_objImpressao, 8, 0)
                End If
                If objDadosExtras.Reimpressao Then

                    ' Caixa marcando como reimpressao
                    .Dados.Last.sbAdicionaRetangulo(Color.Black, 0.5, 5, 76, 0, sngVariante, Color.Black)
                    p_objImpressao = fnChecaVariante(p_objImpressao, 3, 8)

                    .Dados.Last.sbAdicionaTexto(ForeColor:=Color.White, Font:="LUCIDA SANS UNICODE", FontSize:=8, Left:=38, Top:=sngVariante, FontStyle:=FontStyle.Bold, enm_AlinHorizontal:=basAlinhamento.enmAlinHorizontal.Centro, LargurePapel:=73)
                    .Dados.Last.Textos.Last.sbAdicionaValor(Valor:="REIMPRESSÃO ")
                    p_objImpressao = fnChecaVariante(p_objImpressao, 8, 0)
                End If

                ' Returns the last value assigned from fnChecaVariante. The With target is the
                ' object originally passed in.
                Return p_objImpressao

            End With

        Catch err As Exception
            ' The caught exception is thrown again unchanged, so callers see the original
            ' exception type.
            Throw err
        End Try
    End Function
End Class
