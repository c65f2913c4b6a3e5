' Builds and prints two kinds of point-of-sale receipt: a cash-closing report over a range of
' shifts and dates, and a return voucher for an NFC-e sale. Each routine reads the company record,
' assembles the printed lines, then calls fnVerificaTermica on the configured NFC-e printer type.
' For a non-thermal printer it fills a report object and hands it to a report printer. For a
' thermal printer it builds a list of basValorTermica entries, starting with the header from
' fnCabecalhoTermica, and sends them to the configured port and speed as the matching printer
' family. Config supplies the company, user and printer settings used by all methods, and the two
' return-voucher overloads differ only in how they find the original sale.
Imports System.Security.Cryptography.X509Certificates
Imports System.Net.Security
Imports System.Security
Imports System.IO
Imports System.Data.SqlClient
Imports System.Windows.Forms
Imports BancoDados
Imports Impressao
Imports sa_cad_Cliente
Imports sa_cad_CadastroGeral
Imports sa_seg_Seguranca
Imports sa_glo_FuncoesGlobais
Imports Configuracao
Imports sa_cad_Empresa
Imports sa_pdv_PDV
Imports sa_cad_fornecedor
Imports sa_cad_Vendedor
Imports sa_pdv_Recebimento
Imports sa_log_Documento
Imports sa_cad_Produto
Imports sa_cad_TipoMovimento
Imports sa_cad_CFOP
Imports sa_glo_PaisesCidades

Partial Public Class negImpNFCE

    ''' <summary>
    ''' Prints the closing report for PDV p_intPdv from p_objDados, an ordered list of
    ''' description/value rows. On thermal printers, a row whose TipoValor starts with five dashes
    ''' prints as a separator and a "SANGRIA" row as a heading. p_strAuxImagem is an optional logo
    ''' file used only by the non-thermal layout. Turn and date bounds are printed as text through
    ''' fnFormatarData; nothing here filters the rows by them.
    ''' </summary>
    Friend Sub sbRelatorioFechamentoCaixa(p_objDados As List(Of basDadosNFCERelatorio), p_intPdv As Integer, ByVal p_strAuxImagem As String, p_intTurnoInicial As Integer, p_intTurnoFinal As Integer,
                                          p_strDataInicial As String, p_strDataFinal As String)

        Dim objOBjDados As basDadosNFCERelatorio
        Dim objRelatorio As basNFCERelatorio
        Dim objNegNFCERelatorio As negRelatorioNFCERelatorio
        Dim objImagem As System.Drawing.Image
        Dim objBasEmpresa As basEmpresa
        Dim objNegEmpresa As negEmpresa
        Try
            objNegNFCERelatorio = New negRelatorioNFCERelatorio
            objRelatorio = New basNFCERelatorio

            ' Only the record returned by fnConsulta is used later, so the business object can be
            ' disposed right after the queries.
            objNegEmpresa = New negEmpresa(Config.Empresa, Config.Usuario)
            objBasEmpresa = objNegEmpresa.fnConsulta(Config.Empresa)
            objNegEmpresa.fnConsultaLogotipo(Config.Empresa)

            objNegEmpresa.Dispose()

            ' Evaluated from Config on every call; the two branches share only objBasEmpresa and
            ' p_objDados.
            If Not fnVerificaTermica() Then
                ' p_strAuxImagem must not be Nothing, since Trim is called on it; a blank path, or
                ' one naming a file that does not exist, falls back to the embedded logo resource.
                If p_strAuxImagem.Trim <> "" AndAlso File.Exists(p_strAuxImagem) Then
                    ' A Bitmap loaded from a file keeps that file open until the Bitmap is
                    ' disposed, which happens after printing.
                    objImagem = New System.Drawing.Bitmap(p_strAuxImagem)
                Else
                    objImagem = My.Resources.Logotipo
                End If

                objNegNFCERelatorio = New negRelatorioNFCERelatorio
                objRelatorio = New basNFCERelatorio

                objRelatorio.Cabecalho = New basCabecalhoNFCERelatorio

                objRelatorio.Cabecalho.EmpCNPJ = objBasEmpresa.Cgc
                objRelatorio.Cabecalho.EmpRazaoSocial = objBasEmpresa.Razsocial
                ' Unlike the thermal header, these parts are not trimmed and Numero is always
                ' joined with ", ", so an empty number leaves a trailing comma.
                objRelatorio.Cabecalho.EmpEndereco1 = objBasEmpresa.Endereco + ", " + objBasEmpresa.Numero
                If objBasEmpresa.Complemento.Trim <> "" Then objRelatorio.Cabecalho.EmpEndereco1 += " - " + objBasEmpresa.Complemento
                objRelatorio.Cabecalho.EmpEndereco2 = objBasEmpresa.Bairro + " - " + objBasEmpresa.Cidade + " - " + objBasEmpresa.Uf
                objRelatorio.Cabecalho.EmpInscEst = objBasEmpresa.Inscestad
                objRelatorio.Cabecalho.PDV = p_intPdv
                objRelatorio.Cabecalho.Usuario = Config.Usuario
                ' Printed as text, e.g. shifts 1 and 3 become "1  A  3".
                objRelatorio.Cabecalho.Turno = p_intTurnoInicial & "  A  " & p_intTurnoFinal
                objRelatorio.Cabecalho.Data = fnFormatarData(p_strDataInicial) & "  A  " & fnFormatarData(p_strDataFinal)
                objRelatorio.Cabecalho.Operacao = "Relatório de Fechamento de Caixa"
                ' The moment the report is generated, with the local UTC offset, not a time taken
                ' from the rows.
                objRelatorio.Cabecalho.DataProtocolo = Now.ToString("dd/MM/yyyy HH:mm:ss zzz")

                objRelatorio.Dados = p_objDados

                ' With an empty list this path prints nothing at all, whereas the thermal path
                ' below still prints the header and footer.
                If objRelatorio.Dados.Count > 0 Then
                    Call objNegNFCERelatorio.sbImprimir(objRelatorio, objImagem, False)
                End If

                objNegNFCERelatorio = Nothing
                objImagem.Dispose()
            Else

                Dim objImpressao As New basImpressaoTermica

                objImpressao.EspacamentoPadrao = 5

                ' The list returned by fnCabecalhoTermica becomes the start of Valores, so every
                ' entry added next prints after the company block.
                objImpressao.Valores = fnCabecalhoTermica(objBasEmpresa)

                objImpressao.Valores.Add(New basValorTermica With {
                    .Negrito = True,
                    .AlinhamentoHorizontal = basAlinhamento.enmAlinHorizontal.Centro,
                    .Tipo = enm_TipoValorTermica.Texto,
                    .Valor = "RELATORIO DE FECHAMENTO DE CAIXA"})
                objImpressao.Valores.Add(New basValorTermica With {
                    .Negrito = True,
                    .AlinhamentoHorizontal = basAlinhamento.enmAlinHorizontal.Centro,
                    .Tipo = enm_TipoValorTermica.Texto,
                    .Valor = "NAO E DOCUMENTO FISCAL"})

                objImpressao.Valores.Add(New basValorTermica With {
                .Negrito = False,
                .AlinhamentoHorizontal = basAlinhamento.enmAlinHorizontal.Centro,
                .Tipo = enm_TipoValorTermica.Texto,
                    .Valor = "-------------------------"})

                ' The date range is printed in bold between two separators, in the same "  A  "
                ' form as the report header.
                objImpressao.Valores.Add(New basValorTermica With {
                    .Negrito = True,
                    .AlinhamentoHorizontal = basAlinhamento.enmAlinHorizontal.Centro,
                    .Tipo = enm_TipoValorTermica.Texto,
                    .Valor = fnFormatarData(p_strDataInicial) & "  A  " & fnFormatarData(p_strDataFinal)})

                objImpressao.Valores.Add(New basValorTermica With {
                    .Negrito = False,
                    .AlinhamentoHorizontal = basAlinhamento.enmAlinHorizontal.Centro,
                    .Tipo = enm_TipoValorTermica.Texto,
                    .Valor = "-------------------------"})

                ' 25 columns for the description plus 23 right-aligned columns for the value give
                ' a 48-character row. The item rows below use the same widths so their values line
                ' up under "Valor".
                objImpressao.Valores.Add(New basValorTermica With {
                    .Negrito = True,
                    .AlinhamentoHorizontal = basAlinhamento.enmAlinHorizontal.Esquerda,
                    .Tipo = enm_TipoValorTermica.Texto,
                    .Valor = "Descricao".PadRight(25) & "Valor".PadLeft(23)})

                objImpressao.Valores.Add(New basValorTermica With {
                .Negrito = False,
                .AlinhamentoHorizontal = basAlinhamento.enmAlinHorizontal.Centro,
                .Tipo = enm_TipoValorTermica.Texto,
                    .Valor = "-------------------------"})


                ' Rows print in list order, each in one of three forms decided by TipoValor.
                For Each objOBjDados In p_objDados
                    ' The test runs on the untrimmed text, so a marker preceded by spaces is
                    ' treated as an ordinary row; a separator row's Valor is ignored.
                    If Not objOBjDados.TipoValor.StartsWith("-----") Then
                        ' Trimmed and upper-cased, so "Sangria" or " sangria " also match; such a
                        ' row prints only the fixed label, and its Valor is not shown.
                        If objOBjDados.TipoValor.Trim.ToUpper <> "SANGRIA" Then

                            ' A value that is not a number (the line left for the count) prints as it is.
                            ' Descriptions longer than 25 characters are cut to 25 so the value
                            ' column stays aligned. For example, a 30-character description keeps
                            ' its first 25. PadLeft never cuts, so a formatted value longer than
                            ' 23 characters makes the line wider.
                            If objOBjDados.TipoValor.Trim.Length <= 25 Then

                                objImpressao.Valores.Add(New basValorTermica With {
                                    .Negrito = False,
                                    .AlinhamentoHorizontal = basAlinhamento.enmAlinHorizontal.Esquerda,
                                    .Tipo = enm_TipoValorTermica.Texto,
                                        .Valor = objOBjDados.TipoValor.Trim.PadRight(25) & If(IsNumeric(objOBjDados.Valor), fnFormataValorMonetario(objOBjDados.Valor, True, False), objOBjDados.Valor).PadLeft(23)})
                            Else ' muito menssagem para tela, executa isso
                                ' This branch runs only when the trimmed text is longer than 25
                                ' characters, so Substring(0, 25) cannot run past its end and the
                                ' result is already exactly 25 wide.
                                objImpressao.Valores.Add(New basValorTermica With {
                                .Negrito = False,
                                .AlinhamentoHorizontal = basAlinhamento.enmAlinHorizontal.Esquerda,
                                .Tipo = enm_TipoValorTermica.Texto,
                                    .Valor = objOBjDados.TipoValor.Trim.Substring(0, 25) & If(IsNumeric(objOBjDados.Valor), fnFormataValorMonetario(objOBjDados.Valor, True, False), objOBjDados.Valor).PadLeft(23)})
                            End If

                        Else
                            objImpressao.Valores.Add(New basValorTermica With {
                                .Negrito = False,
                                .AlinhamentoHorizontal = basAlinhamento.enmAlinHorizontal.Esquerda,
                                .Tipo = enm_TipoValorTermica.Texto,
                                .Valor = "Sangria:"})
                        End If
                    Else
                        objImpressao.Valores.Add(New basValorTermica With {
                            .Negrito = False,
                            .AlinhamentoHorizontal = basAlinhamento.enmAlinHorizontal.Centro,
                            .Tipo = enm_TipoValorTermica.Texto,
                            .Valor = "-------------------------"})
                    End If

                Next

                ' A closing separator after the rows, followed by a footer of label/value pairs.
                objImpressao.Valores.Add(New basValorTermica With {
                    .Negrito = False,
                    .AlinhamentoHorizontal = basAlinhamento.enmAlinHorizontal.Centro,
                    .Tipo = enm_TipoValorTermica.Texto,
                    .Valor = "-------------------------"})

                ' Footer rows use an 11-column label and a 35-column right-aligned value, 46
                ' characters in all; "Operador: " has 10 characters and gets one space of padding.
                objImpressao.Valores.Add(New basValorTermica With {
                .Negrito = False,
                .AlinhamentoHorizontal = basAlinhamento.enmAlinHorizontal.Esquerda,
                .Tipo = enm_TipoValorTermica.Texto,
                    .Valor = ("Operador: ").PadRight(11, CType(" ", Char)) & Config.Usuario.PadLeft(35, CType(" ", Char))})

                ' The PDV number is right-aligned in the same 35 columns as the operator name.
                objImpressao.Valores.Add(New basValorTermica With {
                .Negrito = False,
                .AlinhamentoHorizontal = basAlinhamento.enmAlinHorizontal.Esquerda,
                .Tipo = enm_TipoValorTermica.Texto,
                    .Valor = ("PDV: ").PadRight(11, CType(" ", Char)) & p_intPdv.ToString().PadLeft(35, CType(" ", Char))})

                ' For example, shifts 1 and 3 print as "1 a 3", in lower case, unlike the "  A  "
                ' used in the non-thermal header.
                objImpressao.Valores.Add(New basValorTermica With {
               .Negrito = False,
               .AlinhamentoHorizontal = basAlinhamento.enmAlinHorizontal.Esquerda,
               .Tipo = enm_TipoValorTermica.Texto,
                    .Valor = ("Turno: ").PadRight(11, CType(" ", Char)) & (p_intTurnoInicial.ToString() + " a " + p_intTurnoFinal.ToString()).PadLeft(35, CType(" ", Char))})

                ' "Data/Hora: " is already 11 characters, so PadRight adds nothing. The
                ' "dd/MM/yyyy HH:mm:ss zzz" text is 26 characters, so it gets 9 leading spaces.
                objImpressao.Valores.Add(New basValorTermica With {
                .Negrito = False,
                .AlinhamentoHorizontal = basAlinhamento.enmAlinHorizontal.Esquerda,
                .Tipo = enm_TipoValorTermica.Texto,
                    .Valor = ("Data/Hora: ").PadRight(11, CType(" ", Char)) & Now.ToString("dd/MM/yyyy HH:mm:ss zzz").PadLeft(35, CType(" ", Char))})

                ' Avancar on this last text line feeds paper before the cut that follows.
                objImpressao.Valores.Add(New basValorTermica With {
                .Negrito = False,
                .AlinhamentoHorizontal = basAlinhamento.enmAlinHorizontal.Centro,
                .Tipo = enm_TipoValorTermica.Texto,
                .Valor = "-------------------------",
                .Avancar = True})

                ' This entry carries only the cut flag; it must stay last so the cut comes after
                ' all the text.
                objImpressao.Valores.Add(New basValorTermica With {
                .Guilhotina = True})

                ' This is reached only when fnVerificaTermica returned True, so the final Else
                ' receives the TermicaEpson setting. Any thermal type later added to
                ' fnVerificaTermica would also print as Epson unless a branch is added here.
                If Config.IN_TipoImpressoraNFCE = enm_TipoImpressoraNFCE.TermicaSweda Then
                    objImpressao.sbImprimir(Config.IN_PortaImpressoraNFCE,
                                            Config.IN_VelocidadeImpressoraNFCE,
                                            negTermica.enm_TipoTermica.Sweda)
                ElseIf Config.IN_TipoImpressoraNFCE = enm_TipoImpressoraNFCE.TermicaBematech Then
                    objImpressao.sbImprimir(Config.IN_PortaImpressoraNFCE,
                                            Config.IN_VelocidadeImpressoraNFCE,
                                            negTermica.enm_TipoTermica.Bematech)
                ElseIf Config.IN_TipoImpressoraNFCE = enm_TipoImpressoraNFCE.TermicaDaruma Then
                    objImpressao.sbImprimir(Config.IN_PortaImpressoraNFCE,
                                            Config.IN_VelocidadeImpressoraNFCE,
                                            negTermica.enm_TipoTermica.Daruma)
                Else
                    objImpressao.sbImprimir(Config.IN_PortaImpressoraNFCE,
                                            Config.IN_VelocidadeImpressoraNFCE,
                                            negTermica.enm_TipoTermica.Epson)
                End If
            End If

        Catch ex As Exception
            Throw ex
        End Try

    End Sub

    ''' <summary>
    ''' Builds the thermal header shared by the receipts: a bold condensed trade name, a CNPJ/IE
    ''' line, an address line, a phone line, a blank line and a separator, all centred. If
    ''' formatting the CNPJ or IE throws, the raw stored value is printed instead and the print is
    ''' not aborted.
    ''' </summary>
    Private Function fnCabecalhoTermica(p_objEmpresa As basEmpresa) As List(Of basValorTermica)
        Try
            Dim objCabecalho As List(Of basValorTermica)

            objCabecalho = New List(Of basValorTermica)

            objCabecalho.Add(New basValorTermica With {
                    .Negrito = True,
                    .Condensado = True,
                    .Tipo = enm_TipoValorTermica.Texto,
                    .AlinhamentoHorizontal = basAlinhamento.enmAlinHorizontal.Centro,
                    .Valor = p_objEmpresa.Nomefant})

            Dim strCNPJTexto As String
            strCNPJTexto = "CNPJ: "

            ' If fnFormataCPFouCNPJ throws, the raw Cgc is appended instead, so the receipt still
            ' prints.
            Try
                strCNPJTexto += fnFormataCPFouCNPJ(p_objEmpresa.Cgc)
            Catch ex As Exception
                strCNPJTexto += p_objEmpresa.Cgc
            End Try

            ' The IE is added to the same line only when it is not blank, and its formatting takes
            ' the company's UF.
            If p_objEmpresa.Inscestad.Trim <> "" Then
                Try
                    strCNPJTexto += " IE:" & fnFormataInscricaoEstadual(p_objEmpresa.Inscestad, p_objEmpresa.Uf)
                Catch ex As Exception
                    strCNPJTexto += " IE:" & p_objEmpresa.Inscestad
                End Try
            End If

            objCabecalho.Add(New basValorTermica With {
                    .Negrito = False,
                    .Condensado = True,
                    .Tipo = enm_TipoValorTermica.Texto,
                    .AlinhamentoHorizontal = basAlinhamento.enmAlinHorizontal.Centro,
                    .Valor = strCNPJTexto})
            ' The same variable is cleared and reused to build the address line.
            strCNPJTexto = ""

            ' Only non-blank parts are joined, each one trimmed. For example, "Rua A", "10", an
            ' empty complement, "Centro", "X" and "SP" give "Rua A, 10 - Centro - X - SP". A blank
            ' Endereco with a number present makes the line start with ", ".
            If p_objEmpresa.Endereco.Trim <> "" Then strCNPJTexto += p_objEmpresa.Endereco.Trim
            If p_objEmpresa.Numero.Trim <> "" Then strCNPJTexto += ", " + p_objEmpresa.Numero.Trim
            If p_objEmpresa.Complemento.Trim <> "" Then strCNPJTexto += " - " + p_objEmpresa.Complemento.Trim
            If p_objEmpresa.Bairro.Trim <> "" Then strCNPJTexto += " - " + p_objEmpresa.Bairro.Trim
            If p_objEmpresa.Cidade.Trim <> "" Then strCNPJTexto += " - " + p_objEmpresa.Cidade.Trim
            If p_objEmpresa.Uf.Trim <> "" Then strCNPJTexto += " - " + p_objEmpresa.Uf.Trim

            objCabecalho.Add(New basValorTermica With {
                .Negrito = False,
                .Condensado = True,
                .Tipo = enm_TipoValorTermica.Texto,
                .AlinhamentoHorizontal = basAlinhamento.enmAlinHorizontal.Centro,
                .Valor = strCNPJTexto})

            ' The label is always printed; the number text comes entirely from fnFormataTelefone.
            objCabecalho.Add(New basValorTermica With {
                .Negrito = False,
                .Condensado = True,
                .Tipo = enm_TipoValorTermica.Texto,
                .AlinhamentoHorizontal = basAlinhamento.enmAlinHorizontal.Centro,
                .Valor = "Telefone : " & fnFormataTelefone(p_objEmpresa.Ddd1, p_objEmpresa.Telefone1)})

            ' An empty text entry prints as a blank spacer line before the separator.
            objCabecalho.Add(New basValorTermica With {
                .Negrito = False,
                .AlinhamentoHorizontal = basAlinhamento.enmAlinHorizontal.Centro,
                .Tipo = enm_TipoValorTermica.Texto,
                .Valor = ""})

            objCabecalho.Add(New basValorTermica With {
            .Negrito = False,
            .AlinhamentoHorizontal = basAlinhamento.enmAlinHorizontal.Centro,
            .Tipo = enm_TipoValorTermica.Texto,
            .Valor = "-------------------------"})

            Return objCabecalho

        Catch ex As Exception
            Throw
        End Try

    End Function

    ''' <summary>
    ''' Returns True exactly when the configured NFC-e printer is one of the four thermal types; any
    ''' other setting, or an exception while reading Config, gives False. Being Shared, it can be
    ''' called without an instance.
    ''' </summary>
    Public Shared Function fnVerificaTermica() As Boolean
        Try
            fnVerificaTermica = False
                If Config.IN_TipoImpressoraNFCE = enm_TipoImpressoraNFCE.TermicaSweda Or
                    Config.IN_TipoImpressoraNFCE = enm_TipoImpressoraNFCE.TermicaBematech Or
                    Config.IN_TipoImpressoraNFCE = enm_TipoImpressoraNFCE.TermicaDaruma Or
                    Config.IN_TipoImpressoraNFCE = enm_TipoImpressoraNFCE.TermicaEpson Then fnVerificaTermica = True

        Catch ex As Exception
            fnVerificaTermica = False
        End Try
    End Function

    ''' <summary>
    ''' Prints a return voucher for NFC-e p_objNfce and its items. This overload takes a screen
    ''' document and finds the original sale through its SeqOriginal. The customer is read from the
    ''' supplier table by p_objNfce.Cliente, the seller by the document's Vendedor, and the PDV and
    ''' turn come from the PDV selected in p_objNegPdv. Unit values divide by Quantidade, so every
    ''' item needs a non-zero quantity.
    ''' </summary>
    Sub sbGerarCumpomDevolucaoNFCE(p_objNfce As basNFCE, p_objNfceItens As List(Of basNFCEITEM), p_objDocumento As sa_log_Documento.basDocumentoTela, p_objNegPdv As negPDV)
        Try
            Dim nDocumento As New sa_log_Documento.basDocumento
            Dim objnegDocumento As New sa_log_Documento.negDocumento(Config.Empresa, Config.Usuario)
            Dim objDados As New basCupomDevolucaoNFCE
            Dim objnegCupomDevolucaoNFCE As New negCupomDevolucaoNFCE
            Dim objNegEmpresa As New negEmpresa(Config.Empresa, Config.Usuario)
            Dim objEmpresa As basEmpresa = objNegEmpresa.fnConsulta(Config.Empresa)
            objNegEmpresa.Dispose()
            Dim objnegDevolucao As New negDEVOLUCAO(Config.Empresa, Config.Usuario)
            Dim objnegfornecedor As New negFornecedor(Config.Empresa, Config.Usuario)
            Dim objClienteFornecedor As New basTBFOR
            objClienteFornecedor = objnegfornecedor.fnConsultarFornecedor(Config.Empresa, p_objNfce.Cliente)
            Dim objVendedor As basVendedor
            objVendedor = New negVendedor(Config.Empresa, Config.Usuario).fnConsultaUnico(Config.Empresa, p_objDocumento.Vendedor)

            ' First throws if fnConsulta01 returns no rows, so the voucher stops when the original
            ' document is not found. That row's Numnf is printed as the original NFC-e number.
            nDocumento = objnegDocumento.fnConsulta01(Config.Empresa, p_objDocumento.SeqOriginal).First

            ' The company CNPJ and IE are formatted here without the raw-value fallback used in
            ' fnCabecalhoTermica, so a formatting exception aborts the print. The voucher number
            ' is one less than the value fnIncrementarNumDav returns, and the seller text is empty
            ' when the seller lookup gives Nothing.
            objDados.Cabecalho = New basCabecalhoCupomDevolucaoNFCE With {
                .EmpRazaoSocial = objEmpresa.Razsocial,
                .EmpCNPJ = fnFormataCPFouCNPJ(objEmpresa.Cgc),
                .EmpInscEst = fnFormataInscricaoEstadual(objEmpresa.Inscestad, objEmpresa.Uf),
                .EmpEndereco1 = objEmpresa.Endereco & ", " & objEmpresa.Numero & " - " & objEmpresa.Bairro,
                .EmpEndereco2 = objEmpresa.Cidade & " - " & objEmpresa.Uf,
                .NumeroDocumentoAuxiliarVenda = " - Nº " & (objnegDevolucao.fnIncrementarNumDav - 1),
                .NomeDestinatario = objClienteFornecedor.Razsocial,
                .CpfCpnjDestinatario = fnFormataCPFouCNPJ(p_objNfce.CPFCNPJ),
                .NumeroNFCEOriginal = nDocumento.Numnf,
                .EmpresaNFCEOriginal = p_objNfce.Empresa,
                .PDVNFCEOriginal = p_objNfce.Numeropdv,
                .DataNFCEOriginal = fnFormatarData(p_objNfce.Datainicio),
                .CodigoNomeVendedor = If(objVendedor IsNot Nothing, objVendedor.Codvend & " - " & objVendedor.Nome, ""),
                .ValorTotalDAV = p_objNfce.Valortotal,
                .PDV = p_objNegPdv.PdvSelecionado.Numeropdv,
                .Turno = p_objNegPdv.PdvSelecionado.Turno,
                .Data = fnFormatarData(Date.Now),
                .Hora = fnFormatarHora(Date.Now)}

            ' Discount and surcharge are applied as stored to the line total and spread over the
            ' quantity for the unit value. For example, 2 at 10.00, discount 1.50 and surcharge
            ' 0.50 give a unit value of 9.50 and a total of 19.00.
            objDados.Dados = (From Item In p_objNfceItens Select New basDadosCupomDevolucaoNFCE With {
                                .NumItem = Item.Sequencia,
                                .CodItem = Item.Codmat,
                                .DescricaoItem = Item.Descricao,
                                .QuantidadeItem = Item.Quantidade,
                                .UnidadeItem = Item.Unidade & " x",
                                .ValorUnitItem = Item.Valorunitario - (Item.Valordesconto - Item.Valoracrescimos) / Item.Quantidade,
                                .ValorTotalItem = Item.Valortotal - Item.Valordesconto + Item.Valoracrescimos}).ToList

            ' This uses the same printer test as the closing report: the report printer takes
            ' objDados directly, while the thermal path passes it to sbImprimeDevolucaoTermica.
            If Not fnVerificaTermica() Then
                objnegCupomDevolucaoNFCE.sbImprimir(objDados, False)
            Else
                sbImprimeDevolucaoTermica(objDados)
            End If
        Catch ex As Exception
            Throw
        End Try
    End Sub


    ''' <summary>
    ''' Same steps as the overload above, except that the original sale is found through
    ''' p_objDocumento.Seq. Any change to the header or item mapping must be made in both overloads.
    ''' </summary>
    Sub sbGerarCumpomDevolucaoNFCE(p_objNfce As basNFCE, p_objNfceItens As List(Of basNFCEITEM), p_objDocumento As sa_log_Documento.basDocumento, p_objNegPdv As negPDV)
        Try
            Dim nDocumento As New sa_log_Documento.basDocumento
            Dim objnegDocumento As New sa_log_Documento.negDocumento(Config.Empresa, Config.Usuario)
            Dim objDados As New basCupomDevolucaoNFCE
            Dim objnegCupomDevolucaoNFCE As New negCupomDevolucaoNFCE
            Dim objNegEmpresa As New negEmpresa(Config.Empresa, Config.Usuario)
            Dim objEmpresa As basEmpresa = objNegEmpresa.fnConsulta(Config.Empresa)
            objNegEmpresa.Dispose()
            Dim objnegDevolucao As New negDEVOLUCAO(Config.Empresa, Config.Usuario)
            Dim objnegfornecedor As New negFornecedor(Config.Empresa, Config.Usuario)
            Dim objClienteFornecedor As New basTBFOR
            objClienteFornecedor = objnegfornecedor.fnConsultarFornecedor(Config.Empresa, p_objNfce.Cliente)
            Dim objVendedor As basVendedor
            objVendedor = New negVendedor(Config.Empresa, Config.Usuario).fnConsultaUnico(Config.Empresa, p_objDocumento.Vendedor)

            ' As above, First needs at least one row for this sequence, or the call throws.
            nDocumento = objnegDocumento.fnConsulta01(Config.Empresa, p_objDocumento.Seq).First

            objDados.Cabecalho = New basCabecalhoCupomDevolucaoNFCE With {
                .EmpRazaoSocial = objEmpresa.Razsocial,
                .EmpCNPJ = fnFormataCPFouCNPJ(objEmpresa.Cgc),
                .EmpInscEst = fnFormataInscricaoEstadual(objEmpresa.Inscestad, objEmpresa.Uf),
                .EmpEndereco1 = objEmpresa.Endereco & ", " & objEmpresa.Numero & " - " & objEmpresa.Bairro,
                .EmpEndereco2 = objEmpresa.Cidade & " - " & objEmpresa.Uf,
                .NumeroDocumentoAuxiliarVenda = " - Nº " & (objnegDevolucao.fnIncrementarNumDav - 1),
                .NomeDestinatario = objClienteFornecedor.Razsocial,
                .CpfCpnjDestinatario = fnFormataCPFouCNPJ(p_objNfce.CPFCNPJ),
                .NumeroNFCEOriginal = nDocumento.Numnf,
                .EmpresaNFCEOriginal = p_objNfce.Empresa,
                .PDVNFCEOriginal = p_objNfce.Numeropdv,
                .DataNFCEOriginal = fnFormatarData(p_objNfce.Datainicio),
                .CodigoNomeVendedor = If(objVendedor IsNot Nothing, objVendedor.Codvend & " - " & objVendedor.Nome, ""),
                .ValorTotalDAV = p_objNfce.Valortotal,
                .PDV = p_objNegPdv.PdvSelecionado.Numeropdv,
                .Turno = p_objNegPdv.PdvSelecionado.Turno,
                .Data = fnFormatarData(Date.Now),
                .Hora = fnFormatarHora(Date.Now)}

            ' The line total takes the item's discount and surcharge as stored, the unit value its
            ' share per unit. For example, total 30.00, discount 1.50 and surcharge 0.50 give 29.00.
            objDados.Dados = (From Item In p_objNfceItens Select New basDadosCupomDevolucaoNFCE With {
                                .NumItem = Item.Sequencia,
                                .CodItem = Item.Codmat,
                                .DescricaoItem = Item.Descricao,
                                .QuantidadeItem = Item.Quantidade,
                                .UnidadeItem = Item.Unidade & " x",
                                .ValorUnitItem = Item.Valorunitario - (Item.Valordesconto - Item.Valoracrescimos) / Item.Quantidade,
                                .ValorTotalItem = Item.Valortotal - Item.Valordesconto + Item.Valoracrescimos}).ToList

            If Not fnVerificaTermica() Then
                objnegCupomDevolucaoNFCE.sbImprimir(objDados, False)
            Else
                sbImprimeDevolucaoTermica(objDados)
            End If
        Catch ex As Exception
            Throw
        End Try
    End Sub

End Class
