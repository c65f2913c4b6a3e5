' Builds and prints a thermal-printer slip for a returned NFC-e sale, marked as not a fiscal
' document. The slip shows the customer, the original NFC-e and the returned items. The header
' lines come from fnCabecalhoTermica using the current company's data. The method then appends the
' return's header fields, one pair of lines per returned item and a footer with operator, PDV,
' shift and print time. The printer model comes from configuration and selects the driver used by
' sbImprimir. The method writes to the class-level objNegEmpresa field, which other members of the
' partial class can read afterwards.
Imports BancoDados.TableAdapters
Imports Impressao
Imports Newtonsoft.Json
Imports sa_cad_CadastroGeral
Imports sa_cad_Empresa
Imports sa_cad_fornecedor
Imports sa_cad_Produto
Imports sa_cad_TipoMovimento
Imports sa_cad_Vendedor
Imports sa_fin_Financeiro
Imports sa_glo_FuncoesGlobais
Imports sa_glo_MenuElroro
Imports sa_glo_PaisesCidades
Imports sa_log_AtendimentoCliente
Imports sa_log_Credito
Imports sa_log_Pagamento
Imports sa_pdv_Recebimento
Imports sa_seg_Seguranca
Imports System.Data.SqlClient

Partial Public Class negImpNFCE

#Region "Imprimir Devolução de NFCE"
    ''' <summary>
    ''' Reads p_retorno.Cabecalho and p_retorno.Dados directly, so both must be set. Any failure
    ''' while building or printing is caught and thrown again to the caller, so nothing is printed
    ''' partially by this method itself.
    ''' </summary>
    Private Sub sbImprimeDevolucaoTermica(ByVal p_retorno As basCupomDevolucaoNFCE)
        Try
            Dim objImpressaoTermica As New basImpressaoTermica
            objImpressaoTermica.EspacamentoPadrao = 5

            ' Replaces the shared objNegEmpresa field on every call, using the configured company
            ' and user. The company record it returns feeds the printed header.
            objNegEmpresa = New negEmpresa(Configuracao.Config.Empresa, Configuracao.Config.Usuario)
            Dim dadosEmpresa As basEmpresa = objNegEmpresa.fnConsulta(Configuracao.Config.Empresa)

            ' The list returned for the header becomes the list every later Add extends. This
            ' assignment must therefore come before all the Add calls; moving it down would
            ' discard the lines added earlier.
            objImpressaoTermica.Valores = fnCabecalhoTermica(dadosEmpresa)

            objImpressaoTermica.Valores.Add(New basValorTermica With {.Negrito = True, .Condensado = True, .AlinhamentoHorizontal = basAlinhamento.enmAlinHorizontal.Centro, .Tipo = enm_TipoValorTermica.Texto, .Valor = "DEVOLUCAO"})
            objImpressaoTermica.Valores.Add(New basValorTermica With {.Negrito = True, .Condensado = True, .AlinhamentoHorizontal = basAlinhamento.enmAlinHorizontal.Centro, .Tipo = enm_TipoValorTermica.Texto, .Valor = "NAO E DOCUMENTO FISCAL"})

            objImpressaoTermica.Valores.Add(New basValorTermica With {.Negrito = False, .Condensado = True, .AlinhamentoHorizontal = basAlinhamento.enmAlinHorizontal.Centro, .Tipo = enm_TipoValorTermica.Texto, .Valor = "--------------------------"})

            ' The & operator treats a Nothing value as an empty string, so a missing number prints
            ' just the label.
            objImpressaoTermica.Valores.Add(New basValorTermica With {.Negrito = False, .Condensado = True, .AlinhamentoHorizontal = basAlinhamento.enmAlinHorizontal.Esquerda, .Tipo = enm_TipoValorTermica.Texto, .Valor = "DOCUMENTO AUXILIAR DE VENDA " & p_retorno.Cabecalho.NumeroDocumentoAuxiliarVenda})
            objImpressaoTermica.Valores.Add(New basValorTermica With {.Negrito = False, .Condensado = True, .AlinhamentoHorizontal = basAlinhamento.enmAlinHorizontal.Esquerda, .Tipo = enm_TipoValorTermica.Texto, .Valor = ""})

            objImpressaoTermica.Valores.Add(New basValorTermica With {.Negrito = False, .Condensado = True, .AlinhamentoHorizontal = basAlinhamento.enmAlinHorizontal.Centro, .Tipo = enm_TipoValorTermica.Texto, .Valor = "DADOS DO DESTINATARIO"})

            ' Trim is called on NomeDestinatario, so a Nothing name raises an exception here,
            ' which reaches the Catch block and goes to the caller.
            objImpressaoTermica.Valores.Add(New basValorTermica With {.Negrito = False, .Condensado = True, .AlinhamentoHorizontal = basAlinhamento.enmAlinHorizontal.Esquerda, .Tipo = enm_TipoValorTermica.Texto, .Valor = "NOME : " & p_retorno.Cabecalho.NomeDestinatario.Trim})
            objImpressaoTermica.Valores.Add(New basValorTermica With {.Negrito = False, .Condensado = True, .AlinhamentoHorizontal = basAlinhamento.enmAlinHorizontal.Esquerda, .Tipo = enm_TipoValorTermica.Texto, .Valor = "CPF/CNPJ : " & Globais.fnFormataCPFouCNPJ(p_retorno.Cabecalho.CpfCpnjDestinatario)})

            objImpressaoTermica.Valores.Add(New basValorTermica With {.Negrito = False, .Condensado = True, .AlinhamentoHorizontal = basAlinhamento.enmAlinHorizontal.Esquerda, .Tipo = enm_TipoValorTermica.Texto, .Valor = ""})
            objImpressaoTermica.Valores.Add(New basValorTermica With {.Negrito = False, .Condensado = True, .AlinhamentoHorizontal = basAlinhamento.enmAlinHorizontal.Centro, .Tipo = enm_TipoValorTermica.Texto, .Valor = "DADOS NFC-e ORIGINAL"})
            objImpressaoTermica.Valores.Add(New basValorTermica With {.Negrito = False, .Condensado = True, .AlinhamentoHorizontal = basAlinhamento.enmAlinHorizontal.Esquerda, .Tipo = enm_TipoValorTermica.Texto, .Valor = "NFC-e : " & p_retorno.Cabecalho.NumeroNFCEOriginal})
            ' Company, PDV and date share one unpadded line, so a long value shifts the later
            ' labels instead of being cut.
            objImpressaoTermica.Valores.Add(New basValorTermica With {.Negrito = False, .Condensado = True, .AlinhamentoHorizontal = basAlinhamento.enmAlinHorizontal.Esquerda, .Tipo = enm_TipoValorTermica.Texto, .Valor = "EMPRESA : " & p_retorno.Cabecalho.EmpresaNFCEOriginal & "  PDV : " & p_retorno.Cabecalho.PDVNFCEOriginal & " DATA : " & p_retorno.Cabecalho.DataNFCEOriginal})
            objImpressaoTermica.Valores.Add(New basValorTermica With {.Negrito = False, .Condensado = True, .AlinhamentoHorizontal = basAlinhamento.enmAlinHorizontal.Esquerda, .Tipo = enm_TipoValorTermica.Texto, .Valor = "VENDEDOR : " & p_retorno.Cabecalho.CodigoNomeVendedor})

            objImpressaoTermica.Valores.Add(New basValorTermica With {.Negrito = False, .Condensado = True, .AlinhamentoHorizontal = basAlinhamento.enmAlinHorizontal.Centro, .Tipo = enm_TipoValorTermica.Texto, .Valor = ""})

            objImpressaoTermica.Valores.Add(New basValorTermica With {.Negrito = False, .Condensado = True, .AlinhamentoHorizontal = basAlinhamento.enmAlinHorizontal.Centro, .Tipo = enm_TipoValorTermica.Texto, .Valor = "RELACAO DE ITENS DEVOLVIDOS"})
            objImpressaoTermica.Valores.Add(New basValorTermica With {.Negrito = False, .Condensado = True, .AlinhamentoHorizontal = basAlinhamento.enmAlinHorizontal.Centro, .Tipo = enm_TipoValorTermica.Texto, .Valor = "--------------------------"})
            objImpressaoTermica.Valores.Add(New basValorTermica With {.Negrito = False, .Condensado = True, .AlinhamentoHorizontal = basAlinhamento.enmAlinHorizontal.Esquerda, .Tipo = enm_TipoValorTermica.Texto, .Valor = ""})
            ' "N°" becomes 6 characters and "CODIGO" is padded to IN_TamanhoCodigo. With a width
            ' of 10, "CODIGO" gets 4 trailing spaces. A width below 6 leaves "CODIGO" unchanged,
            ' and a negative width makes PadRight throw.
            objImpressaoTermica.Valores.Add(New basValorTermica With {.Negrito = False, .Condensado = True, .AlinhamentoHorizontal = basAlinhamento.enmAlinHorizontal.Esquerda, .Tipo = enm_TipoValorTermica.Texto, .Valor = "N°".PadRight(6, " ") & "CODIGO".PadRight(Configuracao.Config.IN_TamanhoCodigo, " ") & "DESCRICAO"})
            ' "    Qtde." is 9 characters padded to 10, matching the item rows, where 4 spaces
            ' plus a quantity padded to 6 also make 10. "Und." and "Val. Unit.(R$)" then start at
            ' the same columns as the unit and price values, at least while those values stay
            ' within their widths.
            objImpressaoTermica.Valores.Add(New basValorTermica With {.Negrito = False, .Condensado = True, .AlinhamentoHorizontal = basAlinhamento.enmAlinHorizontal.Esquerda, .Tipo = enm_TipoValorTermica.Texto, .Valor = "    Qtde.".PadRight(10, " ") & "Und.".PadRight(8, " ") & "Val. Unit.(R$)".PadRight(15, " ") & "Valor Total"})
            ' The printed total is summed from the item values. It is not read from the return's
            ' header, so it always equals the sum of the item lines shown.
            Dim totNota As Double = 0

            ' An empty Dados list still prints both heading rows and a total of zero.
            For Each item In p_retorno.Dados
                totNota += item.ValorTotalItem
                ' Descriptions over 35 characters are cut to the first 35 and then trimmed. A
                ' 40-character description loses its last 5 characters.
                If item.DescricaoItem.Length > 35 Then
                    objImpressaoTermica.Valores.Add(New basValorTermica With {.Negrito = False, .Condensado = True, .AlinhamentoHorizontal = basAlinhamento.enmAlinHorizontal.Esquerda, .Tipo = enm_TipoValorTermica.Texto, .Valor = item.NumItem.PadRight(2, " ") & item.CodItem.Trim & " " & item.DescricaoItem.Substring(0, 35).Trim}) 'DESCRICAO
                Else
                    ' NumItem is padded only to 2 characters. "3" becomes "3 " before the code,
                    ' but "12" runs straight into the code with no space. The code and description
                    ' are trimmed and joined by one space, so this line does not follow the column
                    ' widths of the heading row.
                    objImpressaoTermica.Valores.Add(New basValorTermica With {.Negrito = False, .Condensado = True, .AlinhamentoHorizontal = basAlinhamento.enmAlinHorizontal.Esquerda, .Tipo = enm_TipoValorTermica.Texto, .Valor = item.NumItem.PadRight(2, " ") & item.CodItem.Trim & " " & item.DescricaoItem.Trim}) 'DESCRICAO
                End If
                ' PadRight only pads and never cuts. A quantity longer than 6 characters, a
                ' unit longer than 8 or a unit price longer than 15 pushes the later columns
                ' to the right. For example, "2" becomes "2" plus 5 spaces, and "UN" becomes
                ' "UN" plus 6 spaces.
                objImpressaoTermica.Valores.Add(New basValorTermica With {.Negrito = False, .Condensado = True, .AlinhamentoHorizontal = basAlinhamento.enmAlinHorizontal.Esquerda, .Tipo = enm_TipoValorTermica.Texto, .Valor = "    " & item.QuantidadeItem.PadRight(6, " ") & item.UnidadeItem.PadRight(8, " ") & item.ValorUnitItem.PadRight(15, " ") & item.ValorTotalItem})
            Next

            objImpressaoTermica.Valores.Add(New basValorTermica With {.Negrito = False, .Condensado = True, .AlinhamentoHorizontal = basAlinhamento.enmAlinHorizontal.Centro, .Tipo = enm_TipoValorTermica.Texto, .Valor = "--------------------------"})
            ' The sum is formatted once at the end. Rounding is left to fnFormataValorMonetario
            ' and is not applied per item.
            objImpressaoTermica.Valores.Add(New basValorTermica With {.Negrito = False, .Condensado = True, .AlinhamentoHorizontal = basAlinhamento.enmAlinHorizontal.Esquerda, .Tipo = enm_TipoValorTermica.Texto, .Valor = "Valor Total da Nota:             " & Globais.fnFormataValorMonetario(totNota, True, False)})
            objImpressaoTermica.Valores.Add(New basValorTermica With {.Negrito = False, .Condensado = True, .AlinhamentoHorizontal = basAlinhamento.enmAlinHorizontal.Centro, .Tipo = enm_TipoValorTermica.Texto, .Valor = "--------------------------"})
            ' Each footer label is padded to 11 characters and its value is right-aligned in 35,
            ' so values end at column 46. A value longer than 35 characters is not truncated and
            ' pushes past that column.
            objImpressaoTermica.Valores.Add(New basValorTermica With {.Negrito = False, .Condensado = True, .AlinhamentoHorizontal = basAlinhamento.enmAlinHorizontal.Esquerda, .Tipo = enm_TipoValorTermica.Texto, .Valor = "Operador: ".PadRight(11, " ") & Configuracao.Config.Usuario.PadLeft(35, " ")})
            objImpressaoTermica.Valores.Add(New basValorTermica With {.Negrito = False, .Condensado = True, .AlinhamentoHorizontal = basAlinhamento.enmAlinHorizontal.Esquerda, .Tipo = enm_TipoValorTermica.Texto, .Valor = "PDV: ".PadRight(11, " ") & p_retorno.Cabecalho.PDV.ToString.PadLeft(35, " ")})
            objImpressaoTermica.Valores.Add(New basValorTermica With {.Negrito = False, .Condensado = True, .AlinhamentoHorizontal = basAlinhamento.enmAlinHorizontal.Esquerda, .Tipo = enm_TipoValorTermica.Texto, .Valor = "Turno: ".PadRight(11, " ") & p_retorno.Cabecalho.Turno.ToString.PadLeft(35, " ")})
            ' The timestamp is the moment of printing, not the date of the return or of the
            ' original NFC-e. The format gives 26 characters including the UTC offset, so PadLeft
            ' adds 9 leading spaces.
            objImpressaoTermica.Valores.Add(New basValorTermica With {.Negrito = False, .Condensado = True, .AlinhamentoHorizontal = basAlinhamento.enmAlinHorizontal.Esquerda, .Tipo = enm_TipoValorTermica.Texto, .Valor = "Data/Hora: ".PadRight(11, " ") & Now.ToString("dd/MM/yyyy HH:mm:ss zzz").PadLeft(35, " ")})

            ' The last separator is the only entry with Avancar set. The entry after it carries
            ' only the Guilhotina flag and no text, so these two entries must stay at the end of
            ' the list.
            objImpressaoTermica.Valores.Add(New basValorTermica With {.Negrito = False, .Condensado = True, .AlinhamentoHorizontal = basAlinhamento.enmAlinHorizontal.Centro, .Tipo = enm_TipoValorTermica.Texto, .Valor = "--------------------------", .Avancar = True})
            objImpressaoTermica.Valores.Add(New basValorTermica With {.Guilhotina = True})

            ' Three configured printer types map to their own driver types. Any other value of
            ' IN_TipoImpressoraNFCE falls through to Pos80. Every branch passes the same port and
            ' speed settings.
            If Configuracao.Config.IN_TipoImpressoraNFCE = Configuracao.enm_TipoImpressoraNFCE.TermicaElginI7_Daruma Then
                objImpressaoTermica.sbImprimir(Configuracao.Config.IN_PortaImpressoraNFCE, Configuracao.Config.IN_VelocidadeImpressoraNFCE, negTermica.enm_TipoTermica.Elgin_i7_DarumaFramework)
            ElseIf Configuracao.Config.IN_TipoImpressoraNFCE = Configuracao.enm_TipoImpressoraNFCE.TermicaFuturuaEppos58mm_Daruma Then
                objImpressaoTermica.sbImprimir(Configuracao.Config.IN_PortaImpressoraNFCE, Configuracao.Config.IN_VelocidadeImpressoraNFCE, negTermica.enm_TipoTermica.Futura_Epos58mm_Daruma)
            ElseIf Configuracao.Config.IN_TipoImpressoraNFCE = Configuracao.enm_TipoImpressoraNFCE.Diebold_Metrologic_Daruma Then
                objImpressaoTermica.sbImprimir(Configuracao.Config.IN_PortaImpressoraNFCE, Configuracao.Config.IN_VelocidadeImpressoraNFCE, negTermica.enm_TipoTermica.Diebold_Metrologic_Daruma)
            Else
                objImpressaoTermica.sbImprimir(Configuracao.Config.IN_PortaImpressoraNFCE, Configuracao.Config.IN_VelocidadeImpressoraNFCE, negTermica.enm_TipoTermica.Pos80)
            End If

        Catch ex As Exception
            ' Rethrows the caught exception so the caller decides how to report a build or print
            ' failure.
            Throw ex
        End Try

    End Sub

#End Region

End Class
