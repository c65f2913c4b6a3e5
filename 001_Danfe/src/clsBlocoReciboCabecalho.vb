' Draws the delivery-receipt strip used at the top of a DANFE page. It is a framed row holding the
' sentence that names the issuer, the date and signature labels, and a box with the NF-e number
' and series, with a scissors icon and a dashed cut line below it. fnPreencherCampos copies the
' issuer name (emit/xNome), the number (ide/nNF) and the series (ide/serie) from the NF-e XML into
' Campos. Reading SaidaBloco then runs sbAtualizaValores, which lays every item out at fixed
' offsets from PosicaoY and writes those values into their columns.
Imports System.Drawing

Friend Class clsBlocoReciboCabecalho
    Inherits absBlocoDanfe

    ''' <summary>
    ''' Name, heights and keys are set here so that Campos already holds its three keys when
    ''' fnPreencherCampos runs.
    ''' </summary>
    Public Sub New()
        Try
            sbMontaBloco()
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    Private Sub sbMontaBloco()
        Try
            strNome = "BlocoReciboCabecalho"
            ' ProximaPosicaoY returns PosicaoY + 23, so a block placed at 0 is followed by the
            ' next one at 23. The lowest item drawn, the cut line, sits at PosicaoY + 19.75.
            dblAlturaBase = 23
            dblAlturaAtual = 23

            Dim astrCamposLocal As New List(Of String)

            astrCamposLocal.Add("strRecebemosDe")
            astrCamposLocal.Add("strCabNumeroNF")
            astrCamposLocal.Add("strCabSerieNF")

            ' These key strings must match the ones written in fnPreencherCampos and read in
            ' sbAtualizaValores. clsBlocoReciboRodape uses the same three keys.
            objCampos = New sa_glo_FuncoesGlobais.clsDicionario(astrCamposLocal)
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    Public Overrides Sub sbAtualizaValores()
        Try
            ' A new instance on each call means the result holds only the items added below,
            ' however many times SaidaBloco is read. An instance handed out by an earlier read is
            ' not updated.
            objSaidaBloco = New Impressao.basDadoPagina

            ' Rectangles sit on two rows, at PosicaoY + 0 and PosicaoY + 8. The second and third
            ' share the lower row, while the fourth starts on the upper row with 16 where the
            ' others have 8.
            objSaidaBloco.sbAdicionaRetangulo(Color.Black, 0, 8, 156, 0, PosicaoY + 0)

            objSaidaBloco.sbAdicionaRetangulo(Color.Black, 0, 8, 50, 0, PosicaoY + 8)

            objSaidaBloco.sbAdicionaRetangulo(Color.Black, 0, 8, 106, 50, PosicaoY + 8)

            objSaidaBloco.sbAdicionaRetangulo(Color.Black, 0, 16, 44, 156, PosicaoY + 0)

            ' The scissors and the dashed line come after the frames, at PosicaoY + 17.75 and +
            ' 19.75, marking the cut below the receipt. clsBlocoReciboRodape places them at the
            ' top instead.
            objSaidaBloco.sbAdicionaIcone(Impressao.basIcone.enmIcones.Tesoura, 4, 4, 0, PosicaoY + 17.75, 0)

            objSaidaBloco.sbAdicionaTexto(Color.Black,
                                          "ARIAL",
                                          10,
                                          0,
                                          PosicaoY + 19.75,
                                          "------------------------------------------------------------------------------------------------------------------------------------------------------------------------",
                                          FontStyle.Regular,
                                          0, 0,,,,)

            objSaidaBloco.sbAdicionaTexto(Color.Black,
                                          "TIMES NEW ROMAN",
                                          5,
                                          1,
                                          PosicaoY + 9.5,
                                          "DATA DE RECEBIMENTO",
                                          FontStyle.Regular,
                                          0, 0,,,,)

            objSaidaBloco.sbAdicionaTexto(Color.Black,
                                          "TIMES NEW ROMAN",
                                          5,
                                          51,
                                          PosicaoY + 9.5,
                                          "INDENTIFICAÇÃO E ASSINATURA DO RECEBEDOR",
                                          FontStyle.Regular,
                                          0, 0,,,,)

            ' Only this label passes an alignment, centring "NF-e"; every other text here leaves
            ' that argument empty.
            objSaidaBloco.sbAdicionaTexto(Color.Black,
                                          "TIMES NEW ROMAN",
                                          5,
                                          178,
                                          PosicaoY + 2,
                                          "NF-e",
                                          FontStyle.Regular,
                                          0, 0,, Impressao.basAlinhamento.enmAlinHorizontal.Centro,,)

            ' Each label shares font, style and Y with its value column. "Nº" sits at 159 with its
            ' column at 165, both size 12 bold at + 6. "SERIE:" sits at 159 with its column at
            ' 173, both at + 11.5.
            objSaidaBloco.sbAdicionaTexto(Color.Black,
                                          "TIMES NEW ROMAN",
                                          12,
                                          159,
                                          PosicaoY + 6,
                                          "Nº",
                                          FontStyle.Bold,
                                          0, 0,,,,)

            objSaidaBloco.sbAdicionaTexto(Color.Black,
                                          "TIMES NEW ROMAN",
                                          10,
                                          159,
                                          PosicaoY + 11.5,
                                          "SERIE:",
                                          FontStyle.Regular,
                                          0, 0,,,,)

            ' Columns are declared with a key and a style but no text; sbAdicionaValorAColuna
            ' below fills each one by the same key.
            objSaidaBloco.sbAdicionaColuna("LBLRECEBEMOSDE",
                                           Color.Black,
                                           "TIMES NEW ROMAN",
                                           6,
                                           1,
                                           PosicaoY + 4.5,
                                           FontStyle.Regular,
                                           0, 0)

            objSaidaBloco.sbAdicionaColuna("CABNUMERONF",
                                           Color.Black,
                                           "TIMES NEW ROMAN",
                                           12,
                                           165,
                                           PosicaoY + 6,
                                           FontStyle.Bold,
                                           0, 0)

            objSaidaBloco.sbAdicionaColuna("CABSERIENF",
                                           Color.Black,
                                           "TIMES NEW ROMAN",
                                           10,
                                           173,
                                           PosicaoY + 11.5,
                                           FontStyle.Regular,
                                           0, 0)


            ' Wraps the issuer name in the fixed sentence. For example, an xNome of LOJA EXEMPLO
            ' gives "RECEBEMOS DE LOJA EXEMPLO OS PRODUTOS CONSTANTES DA NOTA FISCAL INDICADA AO
            ' LADO."
            objSaidaBloco.sbAdicionaValorAColuna("LBLRECEBEMOSDE", _
                                                 "RECEBEMOS DE " & objCampos.Valor("strRecebemosDe") & " OS PRODUTOS CONSTANTES DA NOTA FISCAL INDICADA AO LADO.")

            objSaidaBloco.sbAdicionaValorAColuna("CABNUMERONF", objCampos.Valor("strCabNumeroNF"))
            objSaidaBloco.sbAdicionaValorAColuna("CABSERIENF", objCampos.Valor("strCabSerieNF"))

        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Only reads the XML, and the same document is returned unchanged despite ByRef. Each value is
    ''' copied only when its element exists, so a missing element leaves whatever Campos held
    ''' before.
    ''' </summary>
    Public Overrides Function fnPreencherCampos(ByRef p_xmlEntrada As System.Xml.Linq.XDocument) As System.Xml.Linq.XDocument
        Try
            Dim xmlSaida As XDocument
            xmlSaida = p_xmlEntrada
            ' The axis path starts at the root element, so a document whose root is not nfeProc
            ' matches nothing and no field is written.
            If p_xmlEntrada.<nfeProc>.<NFe>.<infNFe>.<emit>.<xNome>.Value Is Nothing = False Then
                objCampos.Valor("strRecebemosDe") = p_xmlEntrada.<nfeProc>.<NFe>.<infNFe>.<emit>.<xNome>.Value
            End If
            If p_xmlEntrada.<nfeProc>.<NFe>.<infNFe>.<ide>.<nNF>.Value Is Nothing = False Then
                objCampos.Valor("strCabNumeroNF") = p_xmlEntrada.<nfeProc>.<NFe>.<infNFe>.<ide>.<nNF>.Value
            End If
            If p_xmlEntrada.<nfeProc>.<NFe>.<infNFe>.<ide>.<serie>.Value Is Nothing = False Then
                objCampos.Valor("strCabSerieNF") = p_xmlEntrada.<nfeProc>.<NFe>.<infNFe>.<ide>.<serie>.Value
            End If
            Return xmlSaida

        Catch ex As Exception
            Throw ex
        End Try
    End Function

End Class
