' Turns a basBoletoSimples into one basImpressao job and hands it to NegImprimir, which either
' prints it or writes a PDF to a path. fnMontaImpressao fixes the page setup and adds one
' basDadoPagina per item of Dados, in list order, each built by fnMontaPagina from the shared
' header and that item. fnMontaPagina places everything in millimetres from fixed offsets: the
' receipt from y 0, a dashed cut line at y 72 and the compensation slip from y 80. Most boxes go
' through sbCampo, which uses fnLargura to shrink each value's font until it fits its box.
Imports Impressao

''' <summary>
''' Imprime ou grava em PDF os boletos de um basBoletoSimples, um por página A4: o recibo do pagador
''' em cima, a linha de recorte e a ficha de compensação com o código de barras (Interleaved 2 of 5).
''' </summary>
Public Class negRelatorioBoletoSimples

    ''' <summary>
    ''' X positions are in mm from the left border. CONST_Largura (190) is the right end of every
    ''' full-width line and box. CONST_ColunaDireita (145) splits each row into left boxes totalling
    ''' 145 mm and a right value box 190 - 145 = 45 mm wide.
    ''' </summary>
    Private Const CONST_Fonte As String = "ARIAL"
    Private Const CONST_Largura As Double = 190
    Private Const CONST_ColunaDireita As Double = 145

    ''' <summary>
    ''' p_blnVisualizar sets both Preview and ExibeDialogo, so when it is False neither is
    ''' requested.
    ''' </summary>
    Public Sub sbImprimir(p_objBoleto As basBoletoSimples, p_blnVisualizar As Boolean)
        Try
            Call New NegImprimir().sbImprimir(fnMontaImpressao(p_objBoleto, p_blnVisualizar))
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' The job is built with p_blnVisualizar False, so neither preview nor dialog is set, and
    ''' sbImprimirPdf sends the job to p_strCaminho.
    ''' </summary>
    Public Sub sbGerarPDF(p_objBoleto As basBoletoSimples, p_strCaminho As String)
        Try
            Call New NegImprimir().sbImprimirPdf(fnMontaImpressao(p_objBoleto, False), p_strCaminho)
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' The page is portrait, 210 × 297, with 10 mm left and top borders. The other borders are not
    ''' set here. An empty Dados yields a job with no pages, while a Nothing Dados fails in the For
    ''' Each loop.
    ''' </summary>
    Private Function fnMontaImpressao(p_objBoleto As basBoletoSimples, p_blnVisualizar As Boolean) As basImpressao
        Try
            fnMontaImpressao = New basImpressao
            fnMontaImpressao.Configuracao.Preview = p_blnVisualizar
            fnMontaImpressao.Configuracao.ExibeDialogo = p_blnVisualizar
            fnMontaImpressao.Configuracao.Orientacao = basConfiguracao.enmOrientacao.Retrato
            fnMontaImpressao.Configuracao.Tamanho.Altura = 297
            fnMontaImpressao.Configuracao.Tamanho.Largura = 210
            fnMontaImpressao.Configuracao.BordaEsquerda = 10
            fnMontaImpressao.Configuracao.BordaSuperior = 10
            For Each objDados In p_objBoleto.Dados
                fnMontaImpressao.Dados.Add(fnMontaPagina(p_objBoleto.Cabecalho, objDados))
            Next
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Only four members get a spelled-out name. The others print their enum name as is, for
    ''' example enm_Bancos.HSBC prints "HSBC".
    ''' </summary>
    Private Function fnNomeBanco(p_enmBanco As basCabecalhoBoletoSimples.enm_Bancos) As String
        Select Case p_enmBanco
            Case basCabecalhoBoletoSimples.enm_Bancos.BancoBrasil : Return "Banco do Brasil"
            Case basCabecalhoBoletoSimples.enm_Bancos.CaixaEconomica : Return "Caixa Econômica Federal"
            Case basCabecalhoBoletoSimples.enm_Bancos.Itau : Return "Itaú"
            Case basCabecalhoBoletoSimples.enm_Bancos.BancoDoNordeste : Return "Banco do Nordeste"
            Case Else : Return p_enmBanco.ToString
        End Select
    End Function

    Private Function fnMontaPagina(p_objCabecalho As basCabecalhoBoletoSimples, p_objDados As basDadosBoletoSimples) As basDadoPagina
        Try
            Dim objPagina As New basDadoPagina
            Dim strBanco As String = fnNomeBanco(p_objCabecalho.Banco)
            ' VB's & turns a Nothing name or CNPJ into an empty string, so the " - " separator
            ' still prints. Both halves of the page use this one text.
            Dim strBeneficiario As String = p_objCabecalho.SubsBeneficiarioNome & " - " & p_objCabecalho.SubsBeneficiarioCNPJ

            ' Recibo do pagador
            sbCabecalhoBanco(objPagina, 0, strBanco, p_objDados.CodigoBanco, "Recibo do Pagador")
            sbCampo(objPagina, "Beneficiário", strBeneficiario, 0, 10, CONST_ColunaDireita)
            sbCampo(objPagina, "Vencimento", p_objDados.VencimentoRecibo, CONST_ColunaDireita, 10, CONST_Largura - CONST_ColunaDireita, True)
            sbCampo(objPagina, "Endereço do Beneficiário", p_objCabecalho.SubsBeneficiarioEndereco, 0, 18, CONST_ColunaDireita)
            sbCampo(objPagina, "Agência/Código do Beneficiário", p_objDados.AgenciaCodigoBeneficiarioRecibo, CONST_ColunaDireita, 18, CONST_Largura - CONST_ColunaDireita, True)
            sbCampo(objPagina, "Pagador", p_objDados.PagadorPagador, 0, 26, CONST_ColunaDireita)
            sbCampo(objPagina, "Nosso Número", p_objDados.NossoNumeroRecibo, CONST_ColunaDireita, 26, CONST_Largura - CONST_ColunaDireita, True)
            sbCampo(objPagina, "Número do Documento", p_objDados.NumeroDocumentoRecibo, 0, 34, CONST_ColunaDireita)
            sbCampo(objPagina, "(=) Valor do Documento", p_objDados.ValorDocumentoRecibo, CONST_ColunaDireita, 34, CONST_Largura - CONST_ColunaDireita, True)
            ' Right-aligned at x 190, this text ends at the right edge. At y 43 it sits just under
            ' the last receipt row, which ends at 34 + 8 = 42.
            objPagina.sbAdicionaTexto(Color.Black, CONST_Fonte, 6, CONST_Largura, 43, "Autenticação Mecânica", FontStyle.Regular, enm_AlinHorizontal:=basAlinhamento.enmAlinHorizontal.Direita)

            ' Linha de recorte
            For dblX As Double = 6 To CONST_Largura Step 3
                ' Dashes are 1.5 mm long and start every 3 mm from x 6. The last start that is not
                ' beyond 190 is 6 + 61 × 3 = 189, so that dash reaches 190.5. Starting at 6 leaves
                ' room for the scissors at x 0.
                objPagina.sbAdicionaLinha(Color.Black, 0.1, dblX, 72, dblX + 1.5, 72)
            Next
            ' The 4 mm icon placed at y 70 spans 70 to 74, which centres it on the cut line at y
            ' 72.
            objPagina.sbAdicionaIcone(basIcone.enmIcones.Tesoura, 4, 4, 0, 70)

            ' Ficha de compensação
            Dim dblTopo As Double = 80
            ' Slip rows sit at dblTopo + 10, + 18, + 26 and so on, just under the header rule at
            ' dblTopo + 10, so changing dblTopo moves the whole slip.
            sbCabecalhoBanco(objPagina, dblTopo, strBanco, p_objDados.CodigoBanco2, p_objDados.LinhaDigitavel)
            sbCampo(objPagina, "Local de Pagamento", p_objDados.LocalPagamento, 0, dblTopo + 10, CONST_ColunaDireita)
            sbCampo(objPagina, "Vencimento", p_objDados.VencimentoSacador, CONST_ColunaDireita, dblTopo + 10, CONST_Largura - CONST_ColunaDireita, True)
            sbCampo(objPagina, "Beneficiário", strBeneficiario, 0, dblTopo + 18, CONST_ColunaDireita)
            sbCampo(objPagina, "Agência/Código do Beneficiário", p_objDados.AgenciaCodigoBeneficiarioSacador, CONST_ColunaDireita, dblTopo + 18, CONST_Largura - CONST_ColunaDireita, True)
            ' This row splits the left 145 mm into boxes at 0, 30, 70, 95 and 110. Each x plus its
            ' width is the next x, ending at 110 + 35 = 145. Any width change must keep the total
            ' at CONST_ColunaDireita, or the boxes run into the right column.
            sbCampo(objPagina, "Data do Documento", p_objDados.DataDocumentoSacador, 0, dblTopo + 26, 30)
            sbCampo(objPagina, "Nº do Documento", p_objDados.NumeroDocumentoSacador, 30, dblTopo + 26, 40)
            sbCampo(objPagina, "Espécie Doc.", p_objDados.EspecieDocumentoSacador, 70, dblTopo + 26, 25)
            sbCampo(objPagina, "Aceite", p_objDados.AceiteSacador, 95, dblTopo + 26, 15)
            sbCampo(objPagina, "Data Processamento", p_objDados.DataProcesamentoSacador, 110, dblTopo + 26, 35)
            sbCampo(objPagina, "Nosso Número", p_objDados.NossoNumeroSacador, CONST_ColunaDireita, dblTopo + 26, CONST_Largura - CONST_ColunaDireita, True)
            ' This row also totals 30 + 25 + 20 + 35 + 35 = 145. "Uso do Banco" always prints
            ' empty.
            sbCampo(objPagina, "Uso do Banco", "", 0, dblTopo + 34, 30)
            sbCampo(objPagina, "Carteira", p_objDados.CarteiraSacador, 30, dblTopo + 34, 25)
            sbCampo(objPagina, "Espécie", p_objDados.EspecieSacador, 55, dblTopo + 34, 20)
            sbCampo(objPagina, "Quantidade", p_objDados.QuantidadeSacador, 75, dblTopo + 34, 35)
            sbCampo(objPagina, "Valor", p_objDados.ValorUnitarioSacador, 110, dblTopo + 34, 35)
            sbCampo(objPagina, "(=) Valor do Documento", p_objDados.ValorDocumentoSacador, CONST_ColunaDireita, dblTopo + 34, CONST_Largura - CONST_ColunaDireita, True)

            ' The instructions box is 40 mm tall and 145 wide, spanning y 122 to 162 beside four
            ' right-hand rows. Its label and text are drawn directly rather than through sbCampo.
            ' The text wraps at 143 mm and is capped at 35 mm, ending by 46 + 35 = 81 relative to
            ' dblTopo.
            objPagina.sbAdicionaRetangulo(Color.Black, 0.2, 40, CONST_ColunaDireita, 0, dblTopo + 42)
            objPagina.sbAdicionaTexto(Color.Black, CONST_Fonte, 6, 1, dblTopo + 42.5, "Instruções (texto de responsabilidade do beneficiário)")
            objPagina.sbAdicionaTexto(Color.Black, CONST_Fonte, 8, 1, dblTopo + 46, p_objDados.InstrucoesSacador, intLarguraMaxima:=CONST_ColunaDireita - 2, sngAlturaMaxima:=35)
            sbCampo(objPagina, "(-) Desconto/Abatimento", p_objDados.ValorDescontoSacador, CONST_ColunaDireita, dblTopo + 42, CONST_Largura - CONST_ColunaDireita, True)
            sbCampo(objPagina, "(+) Mora/Multa", p_objDados.ValorMoraSacador, CONST_ColunaDireita, dblTopo + 50, CONST_Largura - CONST_ColunaDireita, True)
            sbCampo(objPagina, "(+) Outros Acréscimos", p_objDados.ValorAcrescimoSacador, CONST_ColunaDireita, dblTopo + 58, CONST_Largura - CONST_ColunaDireita, True)
            sbCampo(objPagina, "(=) Valor Cobrado", p_objDados.ValorCobradoSacador, CONST_ColunaDireita, dblTopo + 66, CONST_Largura - CONST_ColunaDireita, True)
            ' This empty fifth right box, at 74 to 82, makes the right column end level with the
            ' instructions box.
            objPagina.sbAdicionaRetangulo(Color.Black, 0.2, 8, CONST_Largura - CONST_ColunaDireita, CONST_ColunaDireita, dblTopo + 74)

            ' The payer box is full width and 14 mm tall, from 82 to 96 relative to dblTopo. Name
            ' and address start at x 15 to clear the label, and the address wraps at 190 - 20 =
            ' 170 mm.
            objPagina.sbAdicionaRetangulo(Color.Black, 0.2, 14, CONST_Largura, 0, dblTopo + 82)
            objPagina.sbAdicionaTexto(Color.Black, CONST_Fonte, 6, 1, dblTopo + 82.5, "Pagador")
            objPagina.sbAdicionaTexto(Color.Black, CONST_Fonte, 8, 15, dblTopo + 83, p_objDados.PagadorSacador)
            objPagina.sbAdicionaTexto(Color.Black, CONST_Fonte, 8, 15, dblTopo + 87, p_objDados.EnderecoPagador, intLarguraMaxima:=CONST_Largura - 20)
            ' At dblTopo + 97 this footer sits just under the payer box, which ends at 96.
            objPagina.sbAdicionaTexto(Color.Black, CONST_Fonte, 6, CONST_Largura, dblTopo + 97, "Autenticação Mecânica - Ficha de Compensação", FontStyle.Regular, enm_AlinHorizontal:=basAlinhamento.enmAlinHorizontal.Direita)

            ' The barcode is placed at x 0 and y dblTopo + 100 (180 mm), 3 mm below the footer
            ' text line. Its sizes are 13 and 103 mm.
            objPagina.sbAdicionaCodigoDeBarra(basCodigoDeBarra.enmTipoCodigo.Interleaved2de5, p_objDados.CodigoDeBarras0, 13, 103, 0, dblTopo + 100)
            Return objPagina
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Nome do banco, código com dígito entre traços e, à direita, o título ou a linha digitável.
    ''' </summary>
    Private Sub sbCabecalhoBanco(p_objPagina As basDadoPagina, p_dblY As Double, p_strBanco As String, p_strCodigo As String, p_strDireita As String)
        ' The bank name is drawn at x 0. The code sits centred at x 58 between vertical rules at
        ' 48 and 68, which span y + 1 to y + 9.
        p_objPagina.sbAdicionaTexto(Color.Black, CONST_Fonte, 12, 0, p_dblY + 2, p_strBanco, FontStyle.Bold)
        p_objPagina.sbAdicionaLinha(Color.Black, 0.5, 48, p_dblY + 1, 48, p_dblY + 9)
        p_objPagina.sbAdicionaTexto(Color.Black, CONST_Fonte, 14, 58, p_dblY + 1.5, p_strCodigo, FontStyle.Bold, enm_AlinHorizontal:=basAlinhamento.enmAlinHorizontal.Centro)
        p_objPagina.sbAdicionaLinha(Color.Black, 0.5, 68, p_dblY + 1, 68, p_dblY + 9)
        ' Anchored at x 190 and right-aligned, the title or digitable line ends at the header's
        ' right edge.
        p_objPagina.sbAdicionaTexto(Color.Black, CONST_Fonte, 9, CONST_Largura, p_dblY + 3, p_strDireita, FontStyle.Bold, enm_AlinHorizontal:=basAlinhamento.enmAlinHorizontal.Direita)
        ' This full-width rule at y + 10 closes the header, which is why the first field row of
        ' each half starts at y + 10.
        p_objPagina.sbAdicionaLinha(Color.Black, 0.5, 0, p_dblY + 10, CONST_Largura, p_dblY + 10)
    End Sub

    ''' <summary>
    ''' Uma caixa de 8 mm de altura com o rótulo pequeno em cima e o valor embaixo (à direita nas
    ''' caixas de valores), em 9 pt ou, se mais largo que a caixa, numa fonte menor que cabe nela.
    ''' </summary>
    Private Sub sbCampo(p_objPagina As basDadoPagina, p_strRotulo As String, p_strValor As String, p_dblX As Double, p_dblY As Double, p_dblLargura As Double,
                        Optional p_blnDireita As Boolean = False)
        ' The box is 8 mm tall, so callers stack rows every 8 mm. The label goes 1 mm in from the
        ' left and 0.5 mm down.
        p_objPagina.sbAdicionaRetangulo(Color.Black, 0.2, 8, p_dblLargura, p_dblX, p_dblY)
        p_objPagina.sbAdicionaTexto(Color.Black, CONST_Fonte, 6, p_dblX + 1, p_dblY + 0.5, p_strRotulo)
        Dim dblTamanho As Double = 9
        ' The font starts at 9 pt and drops 0.25 pt while the value is wider than the box less 1
        ' mm on each side. The loop stops at 4 pt even if the value is still too wide. Right boxes
        ' are measured in bold, matching how they are drawn. Example: a value 50 mm wide at 9 pt
        ' in a 45 mm box (limit 43) shrinks roughly in proportion, to about 9 × 43 / 50 ≈ 7.75 pt.
        ' A Nothing value is measured and drawn as "".
        Do While dblTamanho > 4 AndAlso fnLargura(If(p_strValor, ""), dblTamanho, If(p_blnDireita, FontStyle.Bold, FontStyle.Regular)) > p_dblLargura - 2
            dblTamanho -= 0.25
        Loop
        ' In right boxes the text ends 1 mm inside the right edge, at p_dblX + width - 1. In left
        ' boxes it starts 1 mm in from the left. Both start 3.5 mm below the box top.
        If p_blnDireita Then
            p_objPagina.sbAdicionaTexto(Color.Black, CONST_Fonte, dblTamanho, p_dblX + p_dblLargura - 1, p_dblY + 3.5, If(p_strValor, ""), FontStyle.Bold, enm_AlinHorizontal:=basAlinhamento.enmAlinHorizontal.Direita)
        Else
            p_objPagina.sbAdicionaTexto(Color.Black, CONST_Fonte, dblTamanho, p_dblX + 1, p_dblY + 3.5, If(p_strValor, ""), FontStyle.Regular)
        End If
    End Sub

    ''' <summary>
    ''' A largura em mm do texto escrito, a maior entre a da impressora PostScript do libgdiplus (pontos como pixels
    ''' de 96 dpi: a fonte em 72/96 do tamanho) e a das outras (fator 1): cada letra se arredonda aos pixels.
    ''' </summary>
    Private Function fnLargura(p_strTexto As String, p_dblTamanho As Double, p_enmEstilo As FontStyle) As Double
        ' The 1×1 bitmap only supplies a Graphics for measuring. With PageUnit set to Pixel, width
        ' / DpiX gives inches, and × 25.4 gives mm.
        Using objBitmap As New Bitmap(1, 1), objMedida As Graphics = Graphics.FromImage(objBitmap)
            objMedida.PageUnit = GraphicsUnit.Pixel
            ' The font is built at each scale and the result is divided by that scale, bringing it
            ' back to full size. Example: at 9 pt the 0.75 pass measures a 6.75 pt font and
            ' divides by 0.75, which magnifies per-letter pixel rounding. GenericTypographic
            ' leaves out the extra padding MeasureString adds by default.
            Return {0.75, 1}.Max(Function(dblEscala)
                                     Using objFonte As New Font(CONST_Fonte, CSng(p_dblTamanho * dblEscala), p_enmEstilo, GraphicsUnit.Point)
                                         Return objMedida.MeasureString(p_strTexto, objFonte, PointF.Empty, StringFormat.GenericTypographic).Width / objMedida.DpiX * 25.4 / dblEscala
                                     End Using
                                 End Function)
        End Using
    End Function

End Class
