' Builds the DANFE's additional-data block. fnPreencherCampos joins the complementary information
' and the contributor observations from the XML into one string, breaks any overlong space-free
' run, and stores the result under strInformacoesAdicionais. sbAtualizaValores draws two
' side-by-side boxes: the left one holds that text and the right one carries only its caption. The
' constructor's field registration must come before both methods.
Imports sa_glo_FuncoesGlobais
Imports Impressao
Imports Impressao.basAlinhamento
Imports Impressao.basDadoPagina
Imports System.Drawing

Friend Class clsBlocoInformacoesAdicionais
    Inherits absBlocoDanfe

    Public Sub New()
        Try
            sbMontaBloco()

        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    Private Sub sbMontaBloco()
        Try
            strNome = "BlocoInformacoesAdicionais"   'Necessário para Identificação
            ' 31.75 is the 1.75 offset of the boxes plus the 30 passed as their second size
            ' argument. The block has no optional fields.
            dblAlturaBase = 31.75 'Somatório do valor de TODOS os campos que irão aparecer em modo DEFAULT
            dblAlturaAtual = 31.75 'Somatório do valor de TODOS os campos que irão aparecer em modo DEFAULT + TODOS os campos extras que irão aparecer + TODOS os campos que estão com Alternativos dentro de sbAtualizaValores

            Dim lstCampos As New List(Of String)  'Informe TODOS os campos que exitirão no Bloco, independente de modo DEFAULT, COM EXTRAS ou com alternativo, ou seja, TODOS
            lstCampos.Add("strInformacoesAdicionais")

            objCampos = New clsDicionario(lstCampos)

        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    Public Overrides Sub sbAtualizaValores()
        Try

            objSaidaBloco = New basDadoPagina


            objSaidaBloco.sbAdicionaRetangulo(Color.Black, 0.0#, 30.0#, 100.0#, 0.0#, PosicaoY + 1.75)
            objSaidaBloco.sbAdicionaRetangulo(Color.Black, 0.0#, 30.0#, 100.0#, 100.0#, PosicaoY + 1.75)

            'Dados Adidionais
            objSaidaBloco.sbAdicionaTexto(Color.Black, "TIMES NEW ROMAN", 7, 1.0#, PosicaoY + 0, "DADOS ADICIONAIS", FontStyle.Bold, enm_AlinHorizontal:=enmAlinHorizontal.Esquerda)

            objSaidaBloco.sbAdicionaTexto(Color.Black, "TIMES NEW ROMAN", 5, 1.0#, PosicaoY + 3.25, "INFORMAÇÕES COMPLEMENTARES", FontStyle.Regular, enm_AlinHorizontal:=enmAlinHorizontal.Esquerda)
            objSaidaBloco.sbAdicionaTexto(Color.Black, "TIMES NEW ROMAN", 5, 101, PosicaoY + 3.25, "RESERVADO AO FISCO", FontStyle.Regular, enm_AlinHorizontal:=enmAlinHorizontal.Esquerda)

            ' The 100 given as intLarguraMaxima matches the left box's width, and the same 100 is
            ' the word-length limit used in fnPreencherCampos.
            objSaidaBloco.sbAdicionaTexto(Color.Black, "TIMES NEW ROMAN", 6, 1.0#, PosicaoY + 6.25, objCampos.Valor("strInformacoesAdicionais"), FontStyle.Regular, intLarguraMaxima:=100.0#, enm_AlinHorizontal:=enmAlinHorizontal.Esquerda)

        Catch ex As Exception
            Throw ex
        End Try
    End Sub

    Public Overrides Function fnPreencherCampos(ByRef p_xmlEntrada As System.Xml.Linq.XDocument) As System.Xml.Linq.XDocument
        Try

            Dim strTexto As String = ""

            With p_xmlEntrada

                If p_xmlEntrada.<nfeProc>.<NFe>.<infNFe>.<infAdic>.Value IsNot Nothing Then
                    If p_xmlEntrada.<nfeProc>.<NFe>.<infNFe>.<infAdic>.<infCpl>.Value IsNot Nothing Then
                        strTexto = p_xmlEntrada.<nfeProc>.<NFe>.<infNFe>.<infAdic>.<infCpl>.Value.Trim
                    End If
                    ' Each observation that has an xTexto adds " - ", then an optional "xCampo: ",
                    ' then the trimmed text. For example, infCpl "Obs" plus xCampo "Lote" with
                    ' xTexto "12" gives "Obs - Lote: 12". Without infCpl, the result begins with "
                    ' - ".
                    If p_xmlEntrada.<nfeProc>.<NFe>.<infNFe>.<infAdic>.<obsCont>.Value IsNot Nothing Then
                        For i = 0 To p_xmlEntrada.<nfeProc>.<NFe>.<infNFe>.<infAdic>.<obsCont>.Count - 1
                            If p_xmlEntrada.<nfeProc>.<NFe>.<infNFe>.<infAdic>.<obsCont>(i).<xTexto>.Value IsNot Nothing Then
                                strTexto += " - "
                                If p_xmlEntrada.<nfeProc>.<NFe>.<infNFe>.<infAdic>.<obsCont>(i).Attribute("xCampo").Value IsNot Nothing Then
                                    strTexto &= p_xmlEntrada.<nfeProc>.<NFe>.<infNFe>.<infAdic>.<obsCont>(i).Attribute("xCampo").Value.Trim & ": "
                                End If
                                strTexto &= p_xmlEntrada.<nfeProc>.<NFe>.<infNFe>.<infAdic>.<obsCont>(i).<xTexto>.Value.Trim
                            End If
                        Next
                    End If
                End If

                ' The loop repeats until no space-separated word is longer than 100 characters,
                ' inserting a space near the middle of each long one. For example, a 250-character
                ' word splits at index 124 into 124 and 126, and the next pass splits those into
                ' 61+63 and 62+64. Only Chr(32) counts as a separator.
                Dim blnQuebraTamanho As Boolean = False
                Do While blnQuebraTamanho = False
                    blnQuebraTamanho = True
                    Dim lstTexto As List(Of String) = strTexto.Split(Chr(32)).ToList
                    For i = 0 To lstTexto.Count - 1
                        If lstTexto(i).Trim.Length > 100 Then
                            ' Length / 2 yields a Double, which is converted implicitly to the
                            ' Integer index that Insert needs.
                            lstTexto(i) = lstTexto(i).Insert(lstTexto(i).Length / 2 - 1, " ")
                            blnQuebraTamanho = False
                        End If
                    Next
                    strTexto = String.Join(" ", lstTexto)
                Loop

                ' The value is always assigned, so a document without infAdic clears any earlier
                ' text.
                objCampos.Valor("strInformacoesAdicionais") = strTexto

            End With


            Return p_xmlEntrada
        Catch ex As Exception
            Throw ex
        End Try
    End Function

End Class
