' Builds the FATURA block of a DANFE, the printed form of an NF-e. It reads the payment and
' billing data of an NF-e XML and turns it into one line of text. That text is either a list of
' due dates and amounts or a fixed phrase about the payment, and it is drawn under a bold title.
' The constructor sets the block's name, its heights and its one-field dictionary.
' fnPreencherCampos must then run to fill that field and possibly grow dblAlturaAtual, before
' sbAtualizaValores builds the page output from both.
Option Strict Off

Imports sa_log_Documento
Imports sa_glo_FuncoesGlobais.Globais

''' <summary>
''' Block with a base height of 6.75 mm that can grow by 3 or 6 mm when the list of installments
''' needs more lines; the height and field members it sets belong to absBlocoDanfe.
''' </summary>
Friend Class clsBlocoFaturaSimples
    Inherits absBlocoDanfe

#Region " Métodos Públicos de Classe "

    ''' <summary>
    ''' All setup happens in sbMontaBloco, so a new instance already has its name, heights and
    ''' strFatura field before fnPreencherCampos is called; any setup error is passed on to the
    ''' caller.
    ''' </summary>
    Public Sub New()

        Try

            Call sbMontaBloco()

        Catch erro As Exception

            Throw erro

        End Try

    End Sub

#End Region

#Region " Métodos Privados de Classe"

    ''' <summary>
    ''' Base and current height start equal; afterwards only fnPreencherCampos raises
    ''' dblAlturaAtual, adding to whatever value it holds at that moment.
    ''' </summary>
    Private Sub sbMontaBloco()

        Try

            'Nome do bloco
            Me.strNome = "BlocoFaturaSimples"

            'Altura em mm relativo ao bloco (base)
            Me.dblAlturaBase = 6.75

            'Altura em mm relativo ao bloco (atual)
            'Em relação ao esquema: ultrapassou, cabe outro bloco?
            Me.dblAlturaAtual = 6.75

            '------------------------------------------------------------
            'Inicializar a coleção de campos do bloco
            '------------------------------------------------------------
            Dim objListaCampos As New List(Of String)

            ' strFatura is the only field of this block; the same key is written at the end of
            ' fnPreencherCampos and read in sbAtualizaValores.
            objListaCampos.Add("strFatura")

            'instanciar o objeto que vai controlar os campos deste bloco
            Me.objCampos = New sa_glo_FuncoesGlobais.clsDicionario(objListaCampos)
            '------------------------------------------------------------
        Catch erro As Exception

            Throw erro

        End Try

    End Sub

    ''' <summary>
    ''' Esta rotina monta as especificações do documento que serão impressas
    ''' </summary>
    ''' <remarks>
    ''' Alteração   : 18/07/2013 - BUG 244441 - SUGERE-SE ADERIR A E01 PARA FUNCIONAR PARA 2 DÍGITOS
    ''' </remarks> 
    Public Overrides Sub sbAtualizaValores()

        Try

            ' A new basDadoPagina is created on each call, so output from an earlier call is
            ' discarded. The line uses PosicaoY plus 1.75 and dblAlturaAtual minus 1.75, which is
            ' 8 for a block grown to 9.75 mm. The title sits at PosicaoY and the content 4 mm
            ' lower. Trim removes the final space of a trailing ' | ', leaving the text ending in
            ' a bar.
            Me.objSaidaBloco = New Impressao.basDadoPagina

            'Desenhar Linha Horizontal
            Me.objSaidaBloco.sbAdicionaRetangulo(Color.Black, 0, Me.dblAlturaAtual - 1.75, 200, 0, Me.PosicaoY + 1.75)

            'Título
            Me.objSaidaBloco.sbAdicionaTexto(Color.Black, "TIMES NEW ROMAN", 7, 1, Me.PosicaoY + 0, "FATURA", FontStyle.Bold)

            'Conteúdo
            Me.objSaidaBloco.sbAdicionaTexto(Color.Black, "TIMES NEW ROMAN", 8, 1, Me.PosicaoY + 4, Me.objCampos.Valor("strFatura").Trim(), FontStyle.Regular, , , , , 198)

        Catch ex As Exception

            Throw ex

        End Try

    End Sub

    ''' <summary>
    ''' The XML is only read; the same XDocument reference is returned and nothing in it is changed.
    ''' When indPag is absent, the field ends up empty.
    ''' </summary>
    Public Overrides Function fnPreencherCampos(ByRef p_xmlEntrada As System.Xml.Linq.XDocument) As System.Xml.Linq.XDocument

        Try

            Dim xmlArquivo As XDocument = p_xmlEntrada
            Dim strFatura As String = ""

            ' The Value of an element sequence is Nothing when the sequence is empty, so each
            ' IsNot Nothing test here checks that the whole path exists.
            If p_xmlEntrada.Elements("nfeProc").Elements("NFe").Elements("infNFe").Elements("pag").Elements("detPag").Elements("indPag").Value IsNot Nothing Then

                ' Any indPag other than "0" goes through the installment-count branches; "0" goes
                ' to the date comparison further down.
                If p_xmlEntrada.Elements("nfeProc").Elements("NFe").Elements("infNFe").Elements("pag").Elements("detPag").Elements("indPag").Value.Trim <> "0" Then

                    ' Without a cobr element, the text is the fixed phrase PAGAMENTO À VISTA.
                    If p_xmlEntrada.Elements("nfeProc").Elements("NFe").Elements("infNFe").Elements("cobr").Value IsNot Nothing Then

                        ' Exactly one dup gives the due date, when present and nonblank, followed
                        ' by ' : ' and the amount, with no trailing separator. If dVenc is missing
                        ' or blank, the text begins with ' : '.
                        If p_xmlEntrada.Elements("nfeProc").Elements("NFe").Elements("infNFe").Elements("cobr").Elements("dup").Count = 1 Then

                            If p_xmlEntrada.Elements("nfeProc").Elements("NFe").Elements("infNFe").Elements("cobr").Elements("dup")(0).Elements("dVenc").Value IsNot Nothing Then

                                If p_xmlEntrada.Elements("nfeProc").Elements("NFe").Elements("infNFe").Elements("cobr").Elements("dup")(0).Elements("dVenc").Value.Trim <> "" Then
                                    strFatura += fnFormatarData(CDate(p_xmlEntrada.Elements("nfeProc").Elements("NFe").Elements("infNFe").Elements("cobr").Elements("dup")(0).Elements("dVenc").Value))
                                End If
                            End If

                            strFatura += " : " & fnFormataValorMonetario(p_xmlEntrada.Elements("nfeProc").Elements("NFe").Elements("infNFe").Elements("cobr").Elements("dup")(0).Elements("vDup").Value, True, False)

                        ElseIf p_xmlEntrada.Elements("nfeProc").Elements("NFe").Elements("infNFe").Elements("cobr").Elements("dup").Count <= 6 Then

                            ' Two to six dups fit in the base height. Each entry ends with ' | ',
                            ' so two dups give 'd1 : v1 | d2 : v2 | '. A cobr with no dup has a
                            ' count of 0, lands here, skips the loop and leaves the text empty.
                            For intAuxData As Integer = 0 To p_xmlEntrada.Elements("nfeProc").Elements("NFe").Elements("infNFe").Elements("cobr").Elements("dup").Count - 1

                                strFatura += fnFormatarData(CDate(p_xmlEntrada.Elements("nfeProc").Elements("NFe").Elements("infNFe").Elements("cobr").Elements("dup")(intAuxData).Elements("dVenc").Value))
                                strFatura += " : " & fnFormataValorMonetario(p_xmlEntrada.Elements("nfeProc").Elements("NFe").Elements("infNFe").Elements("cobr").Elements("dup")(intAuxData).Elements("vDup").Value, True, False) & " | "

                            Next

                        ElseIf p_xmlEntrada.Elements("nfeProc").Elements("NFe").Elements("infNFe").Elements("cobr").Elements("dup").Count <= 12 Then

                            For intAuxData As Integer = 0 To p_xmlEntrada.Elements("nfeProc").Elements("NFe").Elements("infNFe").Elements("cobr").Elements("dup").Count - 1

                                strFatura += fnFormatarData(CDate(p_xmlEntrada.Elements("nfeProc").Elements("NFe").Elements("infNFe").Elements("cobr").Elements("dup")(intAuxData).Elements("dVenc").Value))
                                strFatura += " : " & fnFormataValorMonetario(p_xmlEntrada.Elements("nfeProc").Elements("NFe").Elements("infNFe").Elements("cobr").Elements("dup")(intAuxData).Elements("vDup").Value, True, False) & " | "

                            Next

                            ' Seven to twelve dups add 3 mm, which gives 9.75 mm from the 6.75 mm
                            ' start.
                            Me.dblAlturaAtual += 3

                        ElseIf p_xmlEntrada.Elements("nfeProc").Elements("NFe").Elements("infNFe").Elements("cobr").Elements("dup").Count <= 18 Then

                            For intAuxData As Integer = 0 To p_xmlEntrada.Elements("nfeProc").Elements("NFe").Elements("infNFe").Elements("cobr").Elements("dup").Count - 1

                                strFatura += fnFormatarData(CDate(p_xmlEntrada.Elements("nfeProc").Elements("NFe").Elements("infNFe").Elements("cobr").Elements("dup")(intAuxData).Elements("dVenc").Value))
                                strFatura += " : " & fnFormataValorMonetario(p_xmlEntrada.Elements("nfeProc").Elements("NFe").Elements("infNFe").Elements("cobr").Elements("dup")(intAuxData).Elements("vDup").Value, True, False) & " | "

                            Next

                            ' Thirteen to eighteen dups add 6 mm, which gives 12.75 mm from the
                            ' start.
                            Me.dblAlturaAtual += 6

                        Else

                            ' More than eighteen dups are not listed and only their count is
                            ' printed; for example, 20 gives 'PAGAMENTO PARCELADO EM 20 VEZES.'
                            strFatura += "PAGAMENTO PARCELADO EM " & p_xmlEntrada.Elements("nfeProc").Elements("NFe").Elements("infNFe").Elements("cobr").Elements("dup").Count.ToString & " VEZES."

                        End If

                    Else

                        strFatura += "PAGAMENTO À VISTA"

                    End If

                Else

                    ' This is the indPag "0" path; it needs both cobr and at least one dup,
                    ' otherwise the text stays empty.
                    If p_xmlEntrada.Elements("nfeProc").Elements("NFe").Elements("infNFe").Elements("cobr").Value IsNot Nothing AndAlso p_xmlEntrada.Elements("nfeProc").Elements("NFe").Elements("infNFe").Elements("cobr").Elements("dup").Value IsNot Nothing Then

                        ' dtHoje starts as today's date but is replaced in both date branches, and
                        ' the else branch does not use it.
                        Dim dtHoje As String = fnConverterData(Now)
                        Dim dtPer As String
                        Dim dblDiasPer As Integer

                        ' dEmi is tried before dhEmi. Whichever is found is compared with the
                        ' first dup's dVenc. If neither exists, or dVenc is missing, the gap is 0.
                        If p_xmlEntrada.Elements("nfeProc").Elements("NFe").Elements("infNFe").Elements("ide").Elements("dEmi").Value IsNot Nothing AndAlso p_xmlEntrada.Elements("nfeProc").Elements("NFe").Elements("infNFe").Elements("cobr").Elements("dup").First.Elements("dVenc").Value IsNot Nothing Then
                            dtPer = fnConverterData(CDate(p_xmlEntrada.Elements("nfeProc").Elements("NFe").Elements("infNFe").Elements("ide").Elements("dEmi").Value))
                            dtHoje = fnConverterData(CDate(p_xmlEntrada.Elements("nfeProc").Elements("NFe").Elements("infNFe").Elements("cobr").Elements("dup").First.Elements("dVenc").Value))
                            ' DateDiff counts whole days from the emission date to the first due
                            ' date. A due date 30 days after emission gives 30, the same day gives
                            ' 0, and an earlier day gives a negative number.
                            dblDiasPer = DateDiff(DateInterval.Day, fnConverterData(dtPer), fnConverterData(dtHoje))
                        ElseIf p_xmlEntrada.Elements("nfeProc").Elements("NFe").Elements("infNFe").Elements("ide").Elements("dhEmi").Value IsNot Nothing AndAlso p_xmlEntrada.Elements("nfeProc").Elements("NFe").Elements("infNFe").Elements("cobr").Elements("dup").First.Elements("dVenc").Value IsNot Nothing Then
                            dtPer = fnConverterData(CDate(p_xmlEntrada.Elements("nfeProc").Elements("NFe").Elements("infNFe").Elements("ide").Elements("dhEmi").Value))
                            dtHoje = fnConverterData(CDate(p_xmlEntrada.Elements("nfeProc").Elements("NFe").Elements("infNFe").Elements("cobr").Elements("dup").First.Elements("dVenc").Value))
                            dblDiasPer = DateDiff(DateInterval.Day, fnConverterData(dtPer), fnConverterData(dtHoje))
                        Else
                            dblDiasPer = 0
                        End If

                        ' Only a due date after emission prints the first installment, in the same
                        ' 'date : amount' form as the single-dup case; any further dups are not
                        ' shown.
                        If dblDiasPer > 0 Then

                            If p_xmlEntrada.Elements("nfeProc").Elements("NFe").Elements("infNFe").Elements("cobr").Elements("dup")(0).Elements("dVenc").Value IsNot Nothing Then
                                If p_xmlEntrada.Elements("nfeProc").Elements("NFe").Elements("infNFe").Elements("cobr").Elements("dup")(0).Elements("dVenc").Value.Trim <> "" Then
                                    strFatura += fnFormatarData(CDate(p_xmlEntrada.Elements("nfeProc").Elements("NFe").Elements("infNFe").Elements("cobr").Elements("dup")(0).Elements("dVenc").Value))
                                End If
                            End If

                            strFatura += " : " & fnFormataValorMonetario(p_xmlEntrada.Elements("nfeProc").Elements("NFe").Elements("infNFe").Elements("cobr").Elements("dup")(0).Elements("vDup").Value, True, False)

                        Else

                            '09/11/2012 - A chave de pagamento estava incorreta mesmo que o pagamento tivesse sido efetuado.
                            '------------------------------------------------------
                            'Se tiver cupom (NCF), efetuar verificação no banco
                            'de dados se esta venda existe, pois não é todo estado
                            '------------------------------------------------------
                            Try

                                ' When the gap is zero or less, the text depends on the lookup
                                ' below; negCRE is built from the configured Empresa and Usuario.
                                Dim objNegCRE As New negCRE(Configuracao.Config.Empresa, Configuracao.Config.Usuario)
                                ' cNF is converted with CInt, so a non-numeric value throws; the
                                ' empty Catch then absorbs it and the text stays empty.
                                Dim intSEQ As Integer = CInt(p_xmlEntrada.Elements("nfeProc").Elements("NFe").Elements("infNFe").Elements("ide").Elements("cNF").Value)

                                '------------------------------------------------------------
                                'Se tiver SEQ, considero DINHEIRO (implementação por enquanto apenas para RJ)
                                '------------------------------------------------------------
                                If objNegCRE.fnConsultaSEQ(Configuracao.Config.Empresa, intSEQ).Count > 0 Then

                                    ' If the lookup returns at least one row, the text is
                                    ' PAGAMENTO À VISTA; if it returns none, the text stays empty.
                                    strFatura += "PAGAMENTO À VISTA"

                                End If

                            Catch ex As Exception

                            End Try

                        End If

                    End If

                End If

            End If

            ' The field is written on every successful pass, even when empty, so a value from an
            ' earlier call is replaced.
            objCampos.Valor("strFatura") = strFatura

            ' The caller gets back the same document it passed in, so it can keep passing one
            ' XDocument through each block in turn.
            Return xmlArquivo

        Catch ex As Exception

            Throw ex

        End Try

    End Function

#End Region

End Class
