' Prints a goods-separation slip for a sales document, on one of two devices. It first looks up
' the document's client by code and loads the company record into the class field objNegEmpresa.
' fnVerificaTermica then picks the output path. If it is False, the code builds a header and a
' list of text rows and hands them to negRelatorioNFCERelatorio. Otherwise it builds an ordered
' list of formatted thermal values ending in a cut command and sends it to the configured port and
' speed. Both paths list every item, total the quantities, and show the document total, order
' number and document number.
Imports Impressao
Imports sa_glo_FuncoesGlobais

Partial Public Class negImpNFCE


#Region "Variáveis de Classe"

#End Region

#Region "Rotinas"

    ''' <summary>
    ''' Rotina para imprimir relatorio de separação de mercadorias. 
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub sbImprimirSeparacao(p_objDocumento As sa_log_Documento.basDocumentoExtendido, Optional p_intNumPDV As Integer = 0)

        ' Any failure in the lookups, the layout or the printing is rethrown to the caller.
        Try

            ' The code reads .Count on this list without a Nothing check, so it relies on
            ' fnConsultaCodigo always returning a list, which may be empty.
            Dim lstCliente As List(Of sa_cad_Cliente.basClienteResumo) = Nothing

            ' Running sum of item quantities; each branch resets it to zero before its own item
            ' loop.
            Dim dblQtdTotal As Double

            ' Looks up the client by the document's Codfc, passed as text. An empty result means
            ' no registered client: the report path then falls back to the document's Nomefc, and
            ' the thermal path prints no client line.
            lstCliente = (New sa_cad_Cliente.negCliente(Configuracao.Config.Empresa, Configuracao.Config.Usuario)).fnConsultaCodigo(Configuracao.Config.Empresa, p_objDocumento.Codfc.ToString)

            objNegEmpresa = New sa_cad_Empresa.negEmpresa(Configuracao.Config.Empresa, Configuracao.Config.Usuario)
            ' The company is queried before the device is chosen, so both paths run it.
            objNegEmpresa.fnConsulta(Configuracao.Config.Empresa)

            ' False selects the report layout; True selects direct thermal printing with
            ' positioned text values.
            If fnVerificaTermica() = False Then
                Dim objRelatorio As New negRelatorioNFCERelatorio
                Dim objdadosRelatorio As New basNFCERelatorio()

                objdadosRelatorio.Cabecalho = New basCabecalhoNFCERelatorio()
                ' The configured walk-in client code is parsed with CDbl, so a non-numeric setting
                ' throws here. For example, with the setting "1" and a first client whose Codigo
                ' is 1, the header client is left blank instead of showing the walk-in name.
                If lstCliente.Count > 0 Then
                    If CDbl(Configuracao.Config.IN_ClienteAvulsoNFCE.Trim) = lstCliente.First.Codigo Then
                        objdadosRelatorio.Cabecalho.Cliente = ""
                    Else
                        objdadosRelatorio.Cabecalho.Cliente = lstCliente.First.Nome
                    End If

                Else
                    objdadosRelatorio.Cabecalho.Cliente = p_objDocumento.Nomefc
                End If

                objdadosRelatorio.Dados = New List(Of basDadosNFCERelatorio)

                objdadosRelatorio.Cabecalho.Operacao = "SEPARAÇÂO"
                ' The zzz specifier appends the local UTC offset, for example "-03:00".
                objdadosRelatorio.Cabecalho.DataProtocolo = Now.ToString("dd/MM/yyyy HH:mm:ss zzz")
                ' Every row puts its whole text in TipoValor and leaves Valor empty, so the layout
                ' is carried by the strings alone. The first two rows are the column legend and a
                ' rule.
                objdadosRelatorio.Dados.Add(New basDadosNFCERelatorio())
                objdadosRelatorio.Dados.Last.TipoValor = "Cód - Descrição - Qtd. - Valor Unit - Valor Total"
                objdadosRelatorio.Dados.Last.Valor = ""
                objdadosRelatorio.Dados.Add(New basDadosNFCERelatorio())
                objdadosRelatorio.Dados.Last.TipoValor = "--------------------------------"
                objdadosRelatorio.Dados.Last.Valor = ""
                dblQtdTotal = 0
                ' Each item adds two rows: code and description, then quantity, unit value and
                ' total value.
                For Each objItem As sa_log_Documento.basItemDocumento In p_objDocumento.Itens

                    objdadosRelatorio.Dados.Add(New basDadosNFCERelatorio())

                    ' Unless the setting is exactly "SIM" (a case-sensitive comparison),
                    ' descriptions longer than 25 characters are cut. A 30-character description
                    ' keeps only its first 25, while "SIM" keeps it whole.
                    If Configuracao.Config.IN_QuebraDeLinhaSeparacao <> "SIM" Then
                        If objItem.Dscmat.Trim.Length > 25 Then
                            objdadosRelatorio.Dados.Last.TipoValor = objItem.Codmat.Trim + " - " + objItem.Dscmat.Trim.Substring(0, 25)
                        Else
                            objdadosRelatorio.Dados.Last.TipoValor = objItem.Codmat.Trim + " - " + objItem.Dscmat.Trim
                        End If
                    Else
                        objdadosRelatorio.Dados.Last.TipoValor = objItem.Codmat.Trim + " - " + objItem.Dscmat.Trim
                    End If
                    objdadosRelatorio.Dados.Last.Valor = ""

                    objdadosRelatorio.Dados.Add(New basDadosNFCERelatorio())
                    ' All three figures go through fnFormataValorMonetario with 2 decimals and are
                    ' joined by wide dashes so they sit under the legend columns.
                    objdadosRelatorio.Dados.Last.TipoValor = Globais.fnFormataValorMonetario(objItem.Qtdmat, 2, False, False) + "      -      " + Globais.fnFormataValorMonetario(objItem.Valunit, 2, False, False) + "      -      " + Globais.fnFormataValorMonetario(objItem.Valtotal, 2, False, False)
                    objdadosRelatorio.Dados.Last.Valor = ""


                    ' Quantities are summed as Double. Items with 2 and 1.5 give 3.5, which prints
                    ' with two decimals.
                    dblQtdTotal = dblQtdTotal + objItem.Qtdmat
                Next


                objdadosRelatorio.Dados.Add(New basDadosNFCERelatorio())
                objdadosRelatorio.Dados.Last.TipoValor = "--------------------------------"
                objdadosRelatorio.Dados.Last.Valor = ""

                objdadosRelatorio.Dados.Add(New basDadosNFCERelatorio())
                objdadosRelatorio.Dados.Last.TipoValor = "Quantidade total: " + Globais.fnFormataValorMonetario((dblQtdTotal), 2, False, False)
                objdadosRelatorio.Dados.Last.Valor = ""

                objdadosRelatorio.Dados.Add(New basDadosNFCERelatorio())
                ' The value total comes from the document's Valtotnota; it is not summed from the
                ' item totals above.
                objdadosRelatorio.Dados.Last.TipoValor = "Valor total: " + Globais.fnFormataValorMonetario(p_objDocumento.Valtotnota, 2, False, False)
                objdadosRelatorio.Dados.Last.Valor = ""

                objdadosRelatorio.Dados.Add(New basDadosNFCERelatorio())
                objdadosRelatorio.Dados.Last.TipoValor = "--------------------------------"
                objdadosRelatorio.Dados.Last.Valor = ""

                objdadosRelatorio.Dados.Add(New basDadosNFCERelatorio())
                objdadosRelatorio.Dados.Last.TipoValor = "Pedido: " & p_objDocumento.Numped
                objdadosRelatorio.Dados.Last.Valor = ""

                objdadosRelatorio.Dados.Add(New basDadosNFCERelatorio())
                objdadosRelatorio.Dados.Last.TipoValor = "Doc.: " & p_objDocumento.Seq
                objdadosRelatorio.Dados.Last.Valor = ""

                ' The report object is released after printing; it is built anew on every call.
                objRelatorio.sbImprimir(objdadosRelatorio, Nothing, False)

                objRelatorio = Nothing

            Else

                Dim objImpTermica As New Impressao.basImpressaoTermica
                ' Values are printed in the order they are added to Valores, so the order of the
                ' Add calls below is the slip layout.
                objImpTermica.EspacamentoPadrao = 5
                objImpTermica.Valores.Add(New Impressao.basValorTermica With {.Negrito = True, .Condensado = True, .AlinhamentoHorizontal = basAlinhamento.enmAlinHorizontal.Centro, .Tipo = enm_TipoValorTermica.Texto, .Valor = "SEPARAÇÂO"})
                ' The header is two bold, centred lines: the title and a notice that the slip is
                ' not a fiscal document.
                objImpTermica.Valores.Add(New Impressao.basValorTermica With {.Negrito = True, .Condensado = True, .AlinhamentoHorizontal = basAlinhamento.enmAlinHorizontal.Centro, .Tipo = enm_TipoValorTermica.Texto, .Valor = "NAO E DOCUMENTO FISCAL"})
                objImpTermica.Valores.Add(New Impressao.basValorTermica With {.Negrito = False, .Condensado = True, .AlinhamentoHorizontal = basAlinhamento.enmAlinHorizontal.Centro, .Tipo = enm_TipoValorTermica.Texto, .Valor = "-------------------------"})
                objImpTermica.Valores.Add(New Impressao.basValorTermica With {.Negrito = False, .Condensado = True, .AlinhamentoHorizontal = basAlinhamento.enmAlinHorizontal.Esquerda, .Tipo = enm_TipoValorTermica.Texto, .Valor = "Cód - Descrição"})
                ' The 14 leading spaces indent the figure legend so it lines up with the indented
                ' figure rows in the loop.
                objImpTermica.Valores.Add(New Impressao.basValorTermica With {.Negrito = False, .Condensado = True, .AlinhamentoHorizontal = basAlinhamento.enmAlinHorizontal.Esquerda, .Tipo = enm_TipoValorTermica.Texto, .Valor = "              Qtd. - Valor Unit. - Valor Total"})
                objImpTermica.Valores.Add(New Impressao.basValorTermica With {.Negrito = False, .Condensado = True, .AlinhamentoHorizontal = basAlinhamento.enmAlinHorizontal.Centro, .Tipo = enm_TipoValorTermica.Texto, .Valor = "-------------------------"})
                dblQtdTotal = 0
                For Each objItem As sa_log_Documento.basItemDocumento In p_objDocumento.Itens

                    ' Unlike the report path, the full trimmed description is always printed here,
                    ' whatever the line-break setting.
                    objImpTermica.Valores.Add(New Impressao.basValorTermica With {.Negrito = False, .Condensado = True, .AlinhamentoHorizontal = basAlinhamento.enmAlinHorizontal.Esquerda, .Tipo = enm_TipoValorTermica.Texto, .Valor = objItem.Codmat.Trim + " - " + objItem.Dscmat.Trim})

                    ' The same 14-space indent as the legend line. The figures use the same
                    ' two-decimal formatting as the report path, joined by narrower separators.
                    objImpTermica.Valores.Add(New Impressao.basValorTermica With {.Negrito = False, .Condensado = True, .AlinhamentoHorizontal = basAlinhamento.enmAlinHorizontal.Esquerda, .Tipo = enm_TipoValorTermica.Texto, .Valor = "              " + Globais.fnFormataValorMonetario(objItem.Qtdmat, 2, False, False) + "   -   " + Globais.fnFormataValorMonetario(objItem.Valunit, 2, False, False) + "   -   " + Globais.fnFormataValorMonetario(objItem.Valtotal, 2, False, False)})

                    dblQtdTotal = dblQtdTotal + objItem.Qtdmat
                Next
                objImpTermica.Valores.Add(New Impressao.basValorTermica With {.Negrito = False, .Condensado = True, .AlinhamentoHorizontal = basAlinhamento.enmAlinHorizontal.Centro, .Tipo = enm_TipoValorTermica.Texto, .Valor = "-------------------------"})
                objImpTermica.Valores.Add(New Impressao.basValorTermica With {.Negrito = False, .Condensado = True, .AlinhamentoHorizontal = basAlinhamento.enmAlinHorizontal.Centro, .Tipo = enm_TipoValorTermica.Texto, .Valor = "Quantidade total: " + Globais.fnFormataValorMonetario(dblQtdTotal, 2, False, False)})
                objImpTermica.Valores.Add(New Impressao.basValorTermica With {.Negrito = False, .Condensado = True, .AlinhamentoHorizontal = basAlinhamento.enmAlinHorizontal.Centro, .Tipo = enm_TipoValorTermica.Texto, .Valor = "Valor total: " + Globais.fnFormataValorMonetario(p_objDocumento.Valtotnota, 2, False, False)})
                objImpTermica.Valores.Add(New Impressao.basValorTermica With {.Negrito = False, .Condensado = True, .AlinhamentoHorizontal = basAlinhamento.enmAlinHorizontal.Centro, .Tipo = enm_TipoValorTermica.Texto, .Valor = "-------------------------"})

                ' Label and value lines pad the label to 11 characters and right-align the value
                ' in 35, 46 characters in all. For example, order 123 becomes "Pedido:" plus 4
                ' spaces, then 32 spaces and "123". PadLeft does not truncate values longer than
                ' 35.
                objImpTermica.Valores.Add(New Impressao.basValorTermica With {.Negrito = False, .Condensado = True, .AlinhamentoHorizontal = basAlinhamento.enmAlinHorizontal.Esquerda, .Tipo = enm_TipoValorTermica.Texto, .Valor = "Operador: ".PadRight(11, " "c) + Configuracao.Config.Usuario.PadLeft(35, " "c)})
                ' The default 0 leaves out the PDV line entirely.
                If p_intNumPDV <> 0 Then
                    objImpTermica.Valores.Add(New Impressao.basValorTermica With {.Negrito = False, .Condensado = True, .AlinhamentoHorizontal = basAlinhamento.enmAlinHorizontal.Esquerda, .Tipo = enm_TipoValorTermica.Texto, .Valor = "PDV: ".PadRight(11, " "c) + p_intNumPDV.ToString.PadLeft(35, " "c)})
                End If
                objImpTermica.Valores.Add(New Impressao.basValorTermica With {.Negrito = False, .Condensado = True, .AlinhamentoHorizontal = basAlinhamento.enmAlinHorizontal.Esquerda, .Tipo = enm_TipoValorTermica.Texto, .Valor = "Pedido: ".PadRight(11, " "c) + p_objDocumento.Numped.ToString.PadLeft(35, " "c)})
                objImpTermica.Valores.Add(New Impressao.basValorTermica With {.Negrito = False, .Condensado = True, .AlinhamentoHorizontal = basAlinhamento.enmAlinHorizontal.Esquerda, .Tipo = enm_TipoValorTermica.Texto, .Valor = "Doc.: ".PadRight(11, " "c) + p_objDocumento.Seq.ToString.PadLeft(35, " "c)})
                ' A walk-in client prints only the padded label. Other names longer than 35
                ' characters after trimming are cut to 35, and shorter names are right-aligned.
                ' For example, "ANA" becomes 32 spaces plus "ANA".
                If lstCliente.Count > 0 Then
                    If lstCliente.Count > 0 Then
                        If CDbl(Configuracao.Config.IN_ClienteAvulsoNFCE.Trim) = lstCliente.First.Codigo Then
                            objImpTermica.Valores.Add(New Impressao.basValorTermica With {
                                                                .Negrito = False,
                                                                .Condensado = True,
                                                                .AlinhamentoHorizontal = basAlinhamento.enmAlinHorizontal.Esquerda,
                                                                .Tipo = enm_TipoValorTermica.Texto,
                                                                .Valor = "Cliente: ".PadRight(11, " "c)
                                                                  })
                        Else
                            If lstCliente.First.Nome.Trim.Length > 35 Then
                                objImpTermica.Valores.Add(New Impressao.basValorTermica With {
                                                                  .Negrito = False,
                                                                  .Condensado = True,
                                                                  .AlinhamentoHorizontal = basAlinhamento.enmAlinHorizontal.Esquerda,
                                                                  .Tipo = enm_TipoValorTermica.Texto,
                                                                  .Valor = "Cliente: ".PadRight(11, " "c) + lstCliente.First.Nome.Substring(0, 35)
                                                                  })
                            Else
                                objImpTermica.Valores.Add(New Impressao.basValorTermica With {
                                                                  .Negrito = False,
                                                                  .Condensado = True,
                                                                  .AlinhamentoHorizontal = basAlinhamento.enmAlinHorizontal.Esquerda,
                                                                  .Tipo = enm_TipoValorTermica.Texto,
                                                                  .Valor = "Cliente: ".PadRight(11, " "c) + lstCliente.First.Nome.Trim.PadLeft(35, " "c)
                                                                  })
                            End If
                        End If
                    End If
                End If

                ' The timestamp, for example "25/12/2023 10:00:00 -03:00", is 26 characters long,
                ' so it is padded with 9 spaces to reach 35.
                objImpTermica.Valores.Add(New Impressao.basValorTermica With {.Negrito = False, .Condensado = True, .AlinhamentoHorizontal = basAlinhamento.enmAlinHorizontal.Esquerda, .Tipo = enm_TipoValorTermica.Texto, .Valor = "Data/Hora: ".PadRight(11, " "c) + Now.ToString("dd/MM/yyyy HH:mm:ss zzz").PadLeft(35, " "c)})

                ' Avancar on the closing rule feeds the paper before the cut that follows.
                objImpTermica.Valores.Add(New Impressao.basValorTermica With {.Negrito = False, .Condensado = True, .AlinhamentoHorizontal = basAlinhamento.enmAlinHorizontal.Centro, .Tipo = enm_TipoValorTermica.Texto, .Valor = "-------------------------", .Avancar = True})

                ' This value sets only Guilhotina, so it acts as the cut command and must be the
                ' last value added.
                objImpTermica.Valores.Add(New Impressao.basValorTermica With {.Guilhotina = True})

                ' The printer type setting chooses the column width: 40 or 42 for the two generic
                ' label types, and 48 for every other type. Port and speed are the same in all
                ' three calls.
                If Configuracao.Config.IN_TipoImpressoraNFCE = Configuracao.enm_TipoImpressoraNFCE.ImpressoraMatricialTermica_Fabricante_Generica_Label_40_Colunas Then
                    objImpTermica.sbImprimir(Configuracao.Config.IN_PortaImpressoraNFCE, Configuracao.Config.IN_VelocidadeImpressoraNFCE, negTermica.enm_TipoTermica.G40Colunas)
                ElseIf Configuracao.Config.IN_TipoImpressoraNFCE = Configuracao.enm_TipoImpressoraNFCE.ImpressoraMatricialTermica_Fabricante_Generica_Label_42_Colunas Then
                    objImpTermica.sbImprimir(Configuracao.Config.IN_PortaImpressoraNFCE, Configuracao.Config.IN_VelocidadeImpressoraNFCE, negTermica.enm_TipoTermica.G42Colunas)
                Else
                    objImpTermica.sbImprimir(Configuracao.Config.IN_PortaImpressoraNFCE, Configuracao.Config.IN_VelocidadeImpressoraNFCE, negTermica.enm_TipoTermica.G48Colunas)
                End If

            End If

        Catch ex As Exception
            ' Rethrows the caught exception to the caller, so no error is handled here.
            Throw ex
        End Try

    End Sub

#End Region

End Class
