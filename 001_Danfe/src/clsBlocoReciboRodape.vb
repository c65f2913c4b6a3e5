' Draws the same delivery-receipt strip as clsBlocoReciboCabecalho, laid out for the foot of a
' page. The scissors icon and dashed cut line come first, and the framed row sits below them with
' the issuer sentence, the date and signature labels, and the number and series box. Its keys and
' XML paths match the header block, so both blocks can be filled from the same NF-e document.
' Values copied by fnPreencherCampos reach the page only when SaidaBloco is read, because that
' read triggers sbAtualizaValores and its layout at fixed offsets from PosicaoY.
Imports System.Drawing

Friend Class clsBlocoReciboRodape
    Inherits absBlocoDanfe

    ''' <summary>
    ''' Sets up the name, heights and keys before any caller can fill or draw the block.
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
            strNome = "BlocoReciboRodape"
            ' Uses the same height of 23 as the header, while item positions run from PosicaoY + 0
            ' to + 18.5. With PosicaoY 100, the next block starts at 123.
            dblAlturaBase = 23
            dblAlturaAtual = 23

            Dim astrCamposLocal As New List(Of String)

            astrCamposLocal.Add("strRecebemosDe")
            astrCamposLocal.Add("strCabNumeroNF")
            astrCamposLocal.Add("strCabSerieNF")

            ' Keys must stay identical to the header's and to the ones used below in this class.
            objCampos = New sa_glo_FuncoesGlobais.clsDicionario(astrCamposLocal)
        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    Public Overrides Sub sbAtualizaValores()
        Try
            ' Output is rebuilt on each call, so a changed PosicaoY yields a fully relaid block.
            objSaidaBloco = New Impressao.basDadoPagina

            ' Every frame, label and column here is the header layout shifted down by 7. Rows at +
            ' 0 and + 8 become + 7 and + 15, and the "Nº" line moves from + 6 to + 13, so a layout
            ' change in one block has a counterpart 7 apart in the other.
            objSaidaBloco.sbAdicionaRetangulo(Color.Black, 0, 8, 156, 0, PosicaoY + 7)

            objSaidaBloco.sbAdicionaRetangulo(Color.Black, 0, 8, 50, 0, PosicaoY + 15)

            objSaidaBloco.sbAdicionaRetangulo(Color.Black, 0, 8, 106, 50, PosicaoY + 15)

            objSaidaBloco.sbAdicionaRetangulo(Color.Black, 0, 16, 44, 156, PosicaoY + 7)

            ' Cut marks lead this block: scissors at + 0 and dashes at + 1.75, where the header
            ' places them at + 17.75 and + 19.75.
            objSaidaBloco.sbAdicionaIcone(Impressao.basIcone.enmIcones.Tesoura, 4, 4, 0, PosicaoY + 0, 0)

            objSaidaBloco.sbAdicionaTexto(Color.Black,
                                          "ARIAL",
                                          10,
                                          0,
                                          PosicaoY + 1.75,
                                          "------------------------------------------------------------------------------------------------------------------------------------------------------------------------",
                                          FontStyle.Regular,
                                          0, 0,,,,)

            objSaidaBloco.sbAdicionaTexto(Color.Black,
                                          "TIMES NEW ROMAN",
                                          5,
                                          1,
                                          PosicaoY + 16.5,
                                          "DATA DE RECEBIMENTO",
                                          FontStyle.Regular,
                                          0, 0,,,,)

            objSaidaBloco.sbAdicionaTexto(Color.Black,
                                          "TIMES NEW ROMAN",
                                          5,
                                          51,
                                          PosicaoY + 16.5,
                                          "INDENTIFICAÇÃO E ASSINATURA DO RECEBEDOR",
                                          FontStyle.Regular,
                                          0, 0,,,,)

            ' The "NF-e" title at + 9 is the only centred text; the others leave the alignment
            ' argument empty.
            objSaidaBloco.sbAdicionaTexto(Color.Black,
                                          "TIMES NEW ROMAN",
                                          5,
                                          178,
                                          PosicaoY + 9,
                                          "NF-e",
                                          FontStyle.Regular,
                                          0, 0,, Impressao.basAlinhamento.enmAlinHorizontal.Centro,,)

            ' The number and series labels at 159 line up with their columns at 165 and 173, on
            ' the same Y of + 13 and + 18.5.
            objSaidaBloco.sbAdicionaTexto(Color.Black,
                                          "TIMES NEW ROMAN",
                                          12,
                                          159,
                                          PosicaoY + 13,
                                          "Nº",
                                          FontStyle.Bold,
                                          0, 0,,,,)

            objSaidaBloco.sbAdicionaTexto(Color.Black,
                                          "TIMES NEW ROMAN",
                                          10,
                                          159,
                                          PosicaoY + 18.5,
                                          "SERIE:",
                                          FontStyle.Regular,
                                          0, 0,,,,)

            ' The issuer sentence column sits at + 11.5, with the upper frames starting at + 7.
            objSaidaBloco.sbAdicionaColuna("LBLRECEBEMOSDE",
                                           Color.Black,
                                           "TIMES NEW ROMAN",
                                           6,
                                           1,
                                           PosicaoY + 11.5,
                                           FontStyle.Regular,
                                           0, 0)

            objSaidaBloco.sbAdicionaColuna("CABNUMERONF",
                                           Color.Black,
                                           "TIMES NEW ROMAN",
                                           12,
                                           165,
                                           PosicaoY + 13,
                                           FontStyle.Bold,
                                           0, 0)

            objSaidaBloco.sbAdicionaColuna("CABSERIENF",
                                           Color.Black,
                                           "TIMES NEW ROMAN",
                                           10,
                                           173,
                                           PosicaoY + 18.5,
                                           FontStyle.Regular,
                                           0, 0)


            ' Builds the same sentence as the header. When no xNome was found, the key keeps
            ' whatever Campos held for it.
            objSaidaBloco.sbAdicionaValorAColuna("LBLRECEBEMOSDE", _
                                                 "RECEBEMOS DE " & objCampos.Valor("strRecebemosDe") & " OS PRODUTOS CONSTANTES DA NOTA FISCAL INDICADA AO LADO.")

            objSaidaBloco.sbAdicionaValorAColuna("CABNUMERONF", objCampos.Valor("strCabNumeroNF"))
            objSaidaBloco.sbAdicionaValorAColuna("CABSERIENF", objCampos.Valor("strCabSerieNF"))


        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    ''' <summary>
    ''' Reads the XML the same way as the header block. The root must be nfeProc, each value is
    ''' copied only when its element exists, and the input document is returned as is.
    ''' </summary>
    Public Overrides Function fnPreencherCampos(ByRef p_xmlEntrada As System.Xml.Linq.XDocument) As System.Xml.Linq.XDocument
        Try
            Dim xmlSaida As XDocument
            xmlSaida = p_xmlEntrada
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
