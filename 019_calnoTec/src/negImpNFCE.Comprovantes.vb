' Builds NFC-e printouts for a point of sale. It adds item columns to a print layout, builds the
' consumer QR-code URL from an authorised NFC-e XML, and prints non-fiscal receipts either through
' a report or on a thermal printer. fnMontaQrCode reads the SEFAZ base address and the CSC from
' objDadosExtras, so that field must be set before it is called. sbImprimeComprovantes sets
' objNegEmpresa itself. It looks up the client and the company once, then prints every receipt in
' the list on one path, chosen by fnVerificaTermica. Each method catches any exception and
' rethrows it to the caller.
Imports sa_glo_FuncoesGlobais.Globais
Imports sa_cad_Produto
Imports sa_pdv_Recebimento
Imports sa_pdv_PDV
Imports sa_cad_Empresa
Imports BancoDados
Imports sa_log_Documento
Imports sa_cad_Vendedor
Imports sa_cad_Cliente
Imports System.Xml.Linq
Imports sa_log_Pagamento
Imports sa_cad_TipoMovimento
Imports sa_cad_CFOP
Imports System.Drawing.Printing
Imports Impressao
Imports Impressao.basAlinhamento
Imports Configuracao

Partial Public Class negImpNFCE

    ''' <summary>
    ''' Set by sbImprimeComprovantes on each call with items; no other method here reads it.
    ''' </summary>
    Private objNegEmpresa As sa_cad_Empresa.negEmpresa
    ''' <summary>
    ''' Supplies the QR-code base address and the CSC to fnMontaQrCode; nothing in this file assigns
    ''' it.
    ''' </summary>
    Private objDadosExtras As clsDadosExtrasImpNFCE

    ''' <summary>
    ''' Adds the item columns to the last entry of p_objImpressao.Dados and returns that same
    ''' object. Dados must hold at least one entry, because Last throws on an empty sequence.
    ''' </summary>
    Private Function fnMontaColunas(ByVal p_objImpressao As basImpressao) As basImpressao
        Try
            With p_objImpressao
                ' Each column uses Lucida Sans Unicode at size 7. The columns form three groups
                ' relative to sngVariante: number, code and description at +3, the complement at
                ' +1.5, and quantity, unit and both values at +6. Quantity and the two values are
                ' right-aligned; the other columns are left-aligned.
                .Dados.Last.sbAdicionaColuna("NUMITEM", Color.Black, "LUCIDA SANS UNICODE", 7, 1, sngVariante + 3, FontStyle.Regular, 0, 2, enmAlinVertical.centro, enmAlinHorizontal.esquerda, 0)
                .Dados.Last.sbAdicionaColuna("CODITEM", Color.Black, "LUCIDA SANS UNICODE", 7, 7, sngVariante + 3, FontStyle.Regular, 0, 2, enmAlinVertical.centro, enmAlinHorizontal.esquerda, 0)
                .Dados.Last.sbAdicionaColuna("DESCRICAOITEM", Color.Black, "LUCIDA SANS UNICODE", 7, 29, sngVariante + 3, FontStyle.Regular, 0, 2, enmAlinVertical.centro, enmAlinHorizontal.esquerda, 0)
                .Dados.Last.sbAdicionaColuna("COMPLEMENTOITEM", Color.Black, "LUCIDA SANS UNICODE", 7, 1, sngVariante + 1.5, FontStyle.Regular, 0, 2, enmAlinVertical.centro, enmAlinHorizontal.esquerda, 0)
                .Dados.Last.sbAdicionaColuna("QUANTIDADEITEM", Color.Black, "LUCIDA SANS UNICODE", 7, 16, sngVariante + 6, FontStyle.Regular, 0, 2, enmAlinVertical.centro, enmAlinHorizontal.direita, 0)
                .Dados.Last.sbAdicionaColuna("VALORUNITITEM", Color.Black, "LUCIDA SANS UNICODE", 7, 47, sngVariante + 6, FontStyle.Regular, 0, 2, enmAlinVertical.centro, enmAlinHorizontal.direita, 0)
                .Dados.Last.sbAdicionaColuna("VALORTOTALITEM", Color.Black, "LUCIDA SANS UNICODE", 7, 73, sngVariante + 6, FontStyle.Regular, 0, 2, enmAlinVertical.centro, enmAlinHorizontal.direita, 0)
                .Dados.Last.sbAdicionaColuna("UNIDADEITEM", Color.Black, "LUCIDA SANS UNICODE", 7, 17, sngVariante + 6, FontStyle.Regular, 0, 2, enmAlinVertical.centro, enmAlinHorizontal.esquerda, 0)
            End With

            ' The caller's object was changed in place, so the return value is only for chaining.
            Return p_objImpressao
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Builds the QR-code URL. The query is chNFe, nVersao, tpAmb, optional cDest, dhEmi, vNF,
    ''' vICMS, digVal and cIdToken, in that order. The CSC is appended to that string, the result is
    ''' passed to fnHashSHA1, and the upper-cased hash replaces the CSC as cHashQRCode. The printed
    ''' URL therefore carries the hash but never the CSC.
    ''' </summary>
    Private Function fnMontaQrCode(ByVal p_xmlNFCE As XDocument) As String
        Try
            Dim strRetorno As String
            ' Trimmed so that stray spaces in the configured address don't end up inside the URL.
            strRetorno = objDadosExtras.EnderecoSEFAZqrcode.Trim
            Dim strURLChave As String
            ' The key and the environment come from the protocol block, so the XML must be the
            ' authorised nfeProc, not a bare NFe.
            strURLChave = ("chNFe=" & p_xmlNFCE.<nfeProc>.<protNFe>.<infProt>.<chNFe>.Value)
            Dim strVersao As String
            strVersao = "&nVersao=100"
            Dim strprodutoAmbiente As String
            strprodutoAmbiente = ("&tpAmb=" & p_xmlNFCE.<nfeProc>.<protNFe>.<infProt>.<tpAmb>.Value)
            Dim strDest As String
            strDest = ""
            ' cDest takes CNPJ first, then CPF, then idEstrangeiro. If none of them is present,
            ' the parameter is left out.
            If p_xmlNFCE.<nfeProc>.<NFe>.<infNFe>.<dest>.<CNPJ>.Value Is Nothing Then
                ' The CPF branch checks only for Nothing, while the foreign-ID branch also skips
                ' an empty value.
                If p_xmlNFCE.<nfeProc>.<NFe>.<infNFe>.<dest>.<CPF>.Value IsNot Nothing Then
                    strDest = ("&cDest=" & p_xmlNFCE.<nfeProc>.<NFe>.<infNFe>.<dest>.<CPF>.Value)
                ElseIf Not String.IsNullOrEmpty(p_xmlNFCE.<nfeProc>.<NFe>.<infNFe>.<dest>.<idEstrangeiro>.Value) Then
                    strDest = ("&cDest=" & p_xmlNFCE.<nfeProc>.<NFe>.<infNFe>.<dest>.<idEstrangeiro>.Value)
                End If
            Else
                strDest = ("&cDest=" & p_xmlNFCE.<nfeProc>.<NFe>.<infNFe>.<dest>.<CNPJ>.Value)
            End If
            Dim strVlrTotal As String
            ' Both totals are copied exactly as written in the XML, with no reformatting.
            strVlrTotal = ("&vNF=" & p_xmlNFCE.<nfeProc>.<NFe>.<infNFe>.<total>.<ICMSTot>.<vNF>.Value)
            Dim strVlrIcms As String
            strVlrIcms = ("&vICMS=" & p_xmlNFCE.<nfeProc>.<NFe>.<infNFe>.<total>.<ICMSTot>.<vICMS>.Value)
            Dim strDigVal As String
            ' digVal and dhEmi are not inserted as raw text. Their ASCII bytes go through
            ' fnByteToStringHex before they join the query.
            strDigVal = ("&digVal=" & fnByteToStringHex(System.Text.Encoding.ASCII.GetBytes(p_xmlNFCE.<nfeProc>.<protNFe>.<infProt>.<digVal>.Value)))
            Dim strCPF As String
            strCPF = "&cIdToken=000000001"
            Dim strDataEmissao As String
            strDataEmissao = ("&dhEmi=" & fnByteToStringHex(System.Text.Encoding.ASCII.GetBytes((p_xmlNFCE.<nfeProc>.<NFe>.<infNFe>.<ide>.<dhEmi>.Value))))
            Dim strCSC As String
            strCSC = objDadosExtras.CSC
            Dim strToken As String
            strToken = strURLChave & strVersao & strprodutoAmbiente & strDest & strDataEmissao & strVlrTotal & strVlrIcms & strDigVal & strCPF & strCSC
            Dim strHash As String
            Dim strHashQRcode As String
            strHashQRcode = fnHashSHA1(strToken)
            strHash = "&cHashQRCode=" & strHashQRcode.ToUpper
            strToken = strURLChave & strVersao & strprodutoAmbiente & strDest & strDataEmissao & strVlrTotal & strVlrIcms & strDigVal & strCPF & strHash
            strRetorno = strRetorno & strToken

            Return strRetorno
        Catch ex As Exception
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Prints each receipt in p_objImpressoes. An empty list does nothing, not even the client or
    ''' company lookup. For receipt types containing "Conv", two lines are inserted into the
    ''' caller's own Dados list on each call. Printing the same objects twice therefore repeats
    ''' those lines.
    ''' </summary>
    Public Sub sbImprimeComprovantes(ByVal p_objImpressoes As List(Of basNFCEImpressoes), ByVal p_intNumPDV As Integer, ByVal p_imgAuxImagem As System.Drawing.Image, ByVal p_blnReimpressao As Boolean, ByVal p_objNFCE As basNFCEExtendida)
        Try
            If p_objImpressoes.Count > 0 Then
                Dim negCliente As New sa_cad_Cliente.negCliente(Configuracao.Config.Empresa, Configuracao.Config.Usuario)
                ' The client is looked up by the NFC-e client code, and only the first match is
                ' used. If nothing is found, no client name is printed.
                Dim clientes As List(Of basClienteResumo) = negCliente.fnConsultaCodigo(Configuracao.Config.Empresa, p_objNFCE.Cliente.ToString())

                objNegEmpresa = New negEmpresa(Config.Empresa, Config.Usuario)
                Dim objEmpresa As basEmpresa = objNegEmpresa.fnConsulta(Config.Empresa)

                ' Report path. One header object is shared by all receipts. Only Operacao,
                ' DataProtocolo and Dados change per receipt.
                If Not fnVerificaTermica() Then
                    Dim objNegNFCERelatorio As New negRelatorioNFCERelatorio
                    Dim objRelatorio As New basNFCERelatorio
                    objRelatorio.Cabecalho = New basCabecalhoNFCERelatorio
                    If clientes.Count > 0 Then
                        ' The configured walk-in customer code prints a blank name instead of the
                        ' registered one.
                        If Configuracao.Config.IN_ClienteAvulsoNFCE.Trim = clientes(0).Codigo Then
                            objRelatorio.Cabecalho.Cliente = ""
                        Else
                            objRelatorio.Cabecalho.Cliente = clientes(0).Nome
                        End If
                    End If
                    objRelatorio.Cabecalho.EmpCNPJ = objEmpresa.Cgc
                    objRelatorio.Cabecalho.EmpRazaoSocial = objEmpresa.Razsocial
                    objRelatorio.Cabecalho.EmpEndereco1 = objEmpresa.Endereco & ", " & objEmpresa.Numero
                    ' The complement is added only when it is not blank, so the address never ends
                    ' with a dangling " - ".
                    If objEmpresa.Complemento.Trim <> "" Then
                        objRelatorio.Cabecalho.EmpEndereco1 = objRelatorio.Cabecalho.EmpEndereco1 & " - " & objEmpresa.Complemento
                    End If
                    objRelatorio.Cabecalho.EmpEndereco2 = objEmpresa.Bairro & " - " & objEmpresa.Cidade & " - " & objEmpresa.Uf
                    objRelatorio.Cabecalho.EmpInscEst = objEmpresa.Inscestad
                    objRelatorio.Cabecalho.PDV = p_intNumPDV
                    objRelatorio.Cabecalho.Usuario = Config.Usuario
                    objRelatorio.Cabecalho.Turno = p_objNFCE.Turno
                    objRelatorio.Cabecalho.Telefone = "Telefone: " & fnFormataTelefone(objEmpresa.Ddd1, objEmpresa.Telefone1)

                    For Each objImpressao As basNFCEImpressoes In p_objImpressoes
                        ' Dados is replaced on every pass so that lines from the previous receipt
                        ' do not carry over into the next report.
                        objRelatorio.Dados = New List(Of basDadosNFCERelatorio)
                        objRelatorio.Cabecalho.Operacao = objImpressao.Tipo.Trim
                        ' The current time with its UTC offset is stamped here, not the protocol
                        ' time from the XML.
                        objRelatorio.Cabecalho.DataProtocolo = Now.ToString("dd/MM/yyyy HH:mm:ss zzz")

                        If objImpressao.Tipo.Contains("Conv") Then
                            ' Linked-sale receipts start with the NFC-e number and the purchase
                            ' value, placed at positions 0 and 1 ahead of the existing lines.
                            objImpressao.Dados.Insert(0, "NFC-e Vinculada: " & p_objNFCE.Numnfce)
                            objImpressao.Dados.Insert(1, "Valor da Compra: " & fnFormataValorMonetario(p_objNFCE.Valortotal, True, False))
                        End If
                        For Each strLinha As String In objImpressao.Dados
                            ' A null line becomes blank, so Trim cannot fail and the line count is
                            ' kept.
                            If strLinha Is Nothing Then strLinha = ""
                            objRelatorio.Dados.Add(New basDadosNFCERelatorio)
                            objRelatorio.Dados.Last.TipoValor = strLinha.Trim
                            objRelatorio.Dados.Last.Valor = ""
                        Next

                        ' One report is printed for each receipt in the list.
                        objNegNFCERelatorio.sbImprimir(objRelatorio, p_imgAuxImagem, p_blnReimpressao)

                    Next
                    objNegNFCERelatorio = Nothing
                Else
                    'IMPRESSORA TÉRMICA
                    Dim objImpTermica As basImpressaoTermica

                    For Each objImpressao As basNFCEImpressoes In p_objImpressoes
                        ' A new thermal job is created for each receipt, so each receipt is
                        ' printed and cut separately.
                        objImpTermica = New basImpressaoTermica
                        objImpTermica.EspacamentoPadrao = 5

                        ' The company header from fnCabecalhoTermica comes first. The receipt type
                        ' and the non-fiscal notice are added after it.
                        objImpTermica.Valores = fnCabecalhoTermica(objEmpresa)

                        objImpTermica.Valores.Add(New basValorTermica With {.Negrito = True, .Condensado = True, .AlinhamentoHorizontal = enmAlinHorizontal.centro, .Tipo = enm_TipoValorTermica.texto, _
                                                                            .Valor = objImpressao.Tipo.Trim})

                        objImpTermica.Valores.Add(New basValorTermica With {.Negrito = True, .Condensado = True, .AlinhamentoHorizontal = enmAlinHorizontal.centro, .Tipo = enm_TipoValorTermica.texto, _
                                                                                .Valor = "NAO E DOCUMENTO FISCAL"})

                        objImpTermica.Valores.Add(New basValorTermica With {.Negrito = False, .Condensado = True, .AlinhamentoHorizontal = enmAlinHorizontal.centro, .Tipo = enm_TipoValorTermica.texto, _
                                                                                .Valor = "-------------------------"})
                        If objImpressao.Tipo.Contains("Conv") Then
                            objImpressao.Dados.Insert(0, "NFC-e Vinculada: " & p_objNFCE.Numnfce)
                            objImpressao.Dados.Insert(1, "Valor da Compra: " & fnFormataValorMonetario(p_objNFCE.Valortotal, True, False))
                        End If
                        ' On a reprint, REIMPRESSAO is printed both before and after the receipt
                        ' body.
                        If p_blnReimpressao Then
                            objImpTermica.Valores.Add(New basValorTermica With {.Negrito = False, .Condensado = True, .AlinhamentoHorizontal = enmAlinHorizontal.centro, .Tipo = enm_TipoValorTermica.texto, _
                                                                                    .Valor = "REIMPRESSAO"})

                            objImpTermica.Valores.Add(New basValorTermica With {.Negrito = False, .Tipo = enm_TipoValorTermica.texto, .AlinhamentoHorizontal = enmAlinHorizontal.centro, _
                                                                                .Valor = "-------------------------"})
                        End If

                        'Impressão do Comprovante
                        For Each strLinha As String In objImpressao.Dados
                            ' Same null guard as in the report path, so blank lines keep their
                            ' place.
                            If strLinha Is Nothing Then strLinha = ""
                            objImpTermica.Valores.Add(New basValorTermica With {.Negrito = False, .Condensado = True, .AlinhamentoHorizontal = enmAlinHorizontal.centro, .Tipo = enm_TipoValorTermica.texto, _
                                                                                    .Valor = strLinha.Trim})
                        Next
                        If p_blnReimpressao Then
                            objImpTermica.Valores.Add(New basValorTermica With {.Negrito = False, .Condensado = True, .AlinhamentoHorizontal = enmAlinHorizontal.centro, .Tipo = enm_TipoValorTermica.texto, _
                                                                                    .Valor = "-------------------------"})
                            objImpTermica.Valores.Add(New basValorTermica With {.Negrito = False, .Condensado = True, .AlinhamentoHorizontal = enmAlinHorizontal.centro, .Tipo = enm_TipoValorTermica.texto, _
                                                                                    .Valor = "REIMPRESSAO"})
                            objImpTermica.Valores.Add(New basValorTermica With {.Negrito = False, .Condensado = True, .AlinhamentoHorizontal = enmAlinHorizontal.centro, .Tipo = enm_TipoValorTermica.texto, _
                                                                                    .Valor = " "})
                        End If
                        objImpTermica.Valores.Add(New basValorTermica With {.Negrito = False, .Condensado = True, .AlinhamentoHorizontal = enmAlinHorizontal.centro, .Tipo = enm_TipoValorTermica.texto, _
                                                                            .Valor = "-------------------------"})

                        ' Each footer line is an 11-character label followed by the value
                        ' right-aligned in 35 characters, 46 characters in all. For example, PDV 3
                        ' prints "PDV:" padded to 11 characters, then 34 spaces and "3".
                        objImpTermica.Valores.Add(New basValorTermica With {.Negrito = False, .Condensado = True, .AlinhamentoHorizontal = enmAlinHorizontal.esquerda, .Tipo = enm_TipoValorTermica.texto, _
                                                                            .Valor = ("Operador: ").PadRight(11, ChrW(32)) & Config.Usuario.PadLeft(35, ChrW(32))})

                        objImpTermica.Valores.Add(New basValorTermica With {.Negrito = False, .Condensado = True, .AlinhamentoHorizontal = enmAlinHorizontal.esquerda, .Tipo = enm_TipoValorTermica.texto, _
                                                                            .Valor = ("PDV: ").PadRight(11, ChrW(32)) & p_intNumPDV.ToString.PadLeft(35, ChrW(32))})

                        objImpTermica.Valores.Add(New basValorTermica With {.Negrito = False, .Condensado = True, .AlinhamentoHorizontal = enmAlinHorizontal.esquerda, .Tipo = enm_TipoValorTermica.texto, _
                                                                            .Valor = ("Turno: ").PadRight(11, ChrW(32)) & p_objNFCE.Turno.ToString.PadLeft(35, ChrW(32))})

                        If clientes.Count > 0 Then
                            If clientes.Count > 0 Then
                                ' A walk-in client prints the label alone. Names longer than 35
                                ' characters after trimming are cut to the first 35 characters of
                                ' the untrimmed name. Shorter names are trimmed and right-aligned.
                                If Configuracao.Config.IN_ClienteAvulsoNFCE.Trim = clientes(0).Codigo Then
                                    objImpTermica.Valores.Add(New basValorTermica With {.Negrito = False, .Condensado = True, .AlinhamentoHorizontal = enmAlinHorizontal.esquerda, .Tipo = enm_TipoValorTermica.texto, _
                                                                                        .Valor = ("Cliente: ").PadRight(11, ChrW(32))})
                                ElseIf clientes(0).Nome.Trim.Length > 35 Then
                                    objImpTermica.Valores.Add(New basValorTermica With {.Negrito = False, .Condensado = True, .AlinhamentoHorizontal = enmAlinHorizontal.esquerda, .Tipo = enm_TipoValorTermica.texto, _
                                                                                        .Valor = ("Cliente: ").PadRight(11, ChrW(32)) & clientes(0).Nome.Substring(0, 35)})
                                Else
                                    objImpTermica.Valores.Add(New basValorTermica With {.Negrito = False, .Condensado = True, .AlinhamentoHorizontal = enmAlinHorizontal.esquerda, .Tipo = enm_TipoValorTermica.texto, _
                                                                                        .Valor = ("Cliente: ").PadRight(11, ChrW(32)) & clientes(0).Nome.Trim.PadLeft(35, ChrW(32))})
                                End If
                            End If
                        End If

                        ' The timestamp uses the same format as the report path: day/month/year,
                        ' 24-hour time and the UTC offset.
                        objImpTermica.Valores.Add(New basValorTermica With {.Negrito = False, .Condensado = True, .AlinhamentoHorizontal = enmAlinHorizontal.esquerda, .Tipo = enm_TipoValorTermica.texto, _
                                                                            .Valor = ("Data/Hora: ").PadRight(11, ChrW(32)) & Now.ToString("dd/MM/yyyy HH:mm:ss zzz").PadLeft(35, ChrW(32))})

                        'CORTE DE PAPEL APÓS INÍCIO DA IMPRESSÁO 
                        objImpTermica.Valores.Add(New basValorTermica With {.Negrito = False, .Condensado = True, .AlinhamentoHorizontal = enmAlinHorizontal.centro, .Tipo = enm_TipoValorTermica.texto, _
                                                                            .Valor = "-------------------------", .Avancar = True})

                        ' The guillotine entry is added last, so the cut comes after all the
                        ' receipt text.
                        objImpTermica.Valores.Add(New basValorTermica With {.Guilhotina = True})
                        ' The configured printer type chooses the driver mode: PertoComerciais
                        ' uses Both, Pertinho uses Tambor and Swell uses Swell. Any other value,
                        ' including one that isn't set, falls back to BEMA. Port and speed come
                        ' from configuration in every case.
                        If Config.IN_TipoImpressoraNFCE = enm_TipoImpressoraNFCE.PertoComerciais Then
                            objImpTermica.sbImprimir(Config.IN_PortaImpressoraNFCE, Config.IN_VelocidadeImpressoraNFCE, negTermica.enm_TipoTermica.Both)
                        ElseIf Config.IN_TipoImpressoraNFCE = enm_TipoImpressoraNFCE.Pertinho Then
                            objImpTermica.sbImprimir(Config.IN_PortaImpressoraNFCE, Config.IN_VelocidadeImpressoraNFCE, negTermica.enm_TipoTermica.Tambor)
                        ElseIf Config.IN_TipoImpressoraNFCE = enm_TipoImpressoraNFCE.Swell Then
                            objImpTermica.sbImprimir(Config.IN_PortaImpressoraNFCE, Config.IN_VelocidadeImpressoraNFCE, negTermica.enm_TipoTermica.Swell)
                        Else
                            objImpTermica.sbImprimir(Config.IN_PortaImpressoraNFCE, Config.IN_VelocidadeImpressoraNFCE, negTermica.enm_TipoTermica.BEMA)
                        End If
                    Next
                End If

            End If

        Catch ex As Exception
            Throw ex
        End Try

    End Sub
End Class
