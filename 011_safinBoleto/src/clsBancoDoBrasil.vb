Imports System.IO
Imports System.Text
Imports sa_glo_FuncoesGlobais
Imports sa_glo_FuncoesGlobais.Globais

''' <summary>
''' IBanco implementation for bank 001, which is written literally into remittance records and
''' required in the return header.
''' </summary>
Public Class clsBancoDoBrasil
    Implements IBanco


    ''' <summary>
    ''' For each duplicata this assigns the nosso número, builds barcode and digitable line,
    ''' stores the slip and statement entry, then prints or saves the PDF.
    ''' </summary>
    Public Function fnGerarBoleto(p_strCaminho As String, p_objBanco As clsDadosBanco, p_objDados As List(Of clsDuplicata), p_blnSalvarEmPdf As Boolean, p_objNegocio As negFinBoleto) As String Implements IBanco.fnGerarBoleto
        Try
            Dim arrMensagens As String = ""
            Dim objBoleto As clsDadosBoleto
            Dim objLayout As clsBoletoImp
            Dim strNomeArquivo As String
            Dim objExtrato As clsExtratoDuplicata
            Dim strNossoNumero As String
            Dim objBoletoBasico As basBoleto

            For Each objDuplicata As clsDuplicata In p_objDados
                objBoleto = p_objNegocio.fnColetarDadosBoleto(p_objBanco, objDuplicata)

                ' This changes the parameter, so the separator is added on the first pass
                ' only.
                If Not p_strCaminho.EndsWith("\") Then p_strCaminho = p_strCaminho & "\"
                strNomeArquivo = p_strCaminho & objBoleto.NumeroDuplicata & "_" & String.Join("_", objBoleto.RazaoSocialDoCliente.Split(Path.GetInvalidFileNameChars())) & "_" & Now.ToString("yyyyMMddHHmmss") & ".pdf"

                'incrementar nosso número
                If objBoleto.NossoNumero.Trim() = "" Then
                    ' The counter advances in memory only; sbAtualizaNossoNumero stores it
                    ' after the slip row is saved.
                    p_objBanco.NossoNumero = p_objBanco.NossoNumero + 1
                    objBoleto.NossoNumero = p_objBanco.NossoNumero
                End If

                'gerando o nosso numero:
                If objBoleto.CodigoUsuarioRemessa.Length = 4 Then
                    ' For a 4-digit code this is code + the last 7 characters of the zero-padded
                    ' NossoNumero = 11 characters, e.g. "1234" and "157" give "12340000157".
                    strNossoNumero = objBoleto.CodigoUsuarioRemessa + Right("0000000" + objBoleto.NossoNumero.Trim(), 7)
                ElseIf objBoleto.CodigoUsuarioRemessa.Length = 6 Then
                    ' For a 6-digit code this is code + the last 5 characters = 11,
                    ' e.g. "123456" and "157" give "12345600157".
                    strNossoNumero = objBoleto.CodigoUsuarioRemessa + Right("00000" + objBoleto.NossoNumero.Trim(), 5)
                ElseIf objBoleto.CodigoUsuarioRemessa.Length = 7 Then
                    ' se já for o nosso número de 17 digitos, não faz nada
                    If objBoleto.NossoNumero.Length = 17 Then
                        ' A 17-character number is taken as already built and used unchanged.
                        strNossoNumero = objBoleto.NossoNumero
                    Else
                        ' Otherwise this is code + the last 10 characters of the zero-padded
                        ' number = 17, e.g. "1234567" and "42" give "12345670000000042".
                        strNossoNumero = objBoleto.CodigoUsuarioRemessa + Right("0000000000" + objBoleto.NossoNumero.Trim(), 10)
                    End If
                Else
                    ' Other code lengths use NossoNumero unchanged. For them
                    ' fnGerarCodigoBarras builds no barcode, and fnGerarLinhaDigitavel then
                    ' throws on the empty string.
                    strNossoNumero = objBoleto.NossoNumero

                End If

                objBoleto.NossoNumero = strNossoNumero

                ' The barcode, digitable line and layout below all use this formatted copy.
                objBoleto = fnFormatarDados(objBoleto)

                ' The barcode must be set before the digitable line, which slices it, and both
                ' must be set before fnMontaBoleto, which copies them.
                objBoleto.CodigoDeBarras = fnGerarCodigoBarras(objBoleto)
                objBoleto.LinhaDigitavel = fnGerarLinhaDigitavel(objBoleto)
                objLayout = fnMontaBoleto(p_objBanco, objBoleto)
                ' This keeps the nosso número as built above, before fnFormatarDados.
                objLayout.NossoNumeroNaoFormatado = strNossoNumero


                'GRAVANDO BOLETO BASICO (T_BOLETO)
                objBoletoBasico = New basBoleto With {
                        .Empresa = objLayout.Empresa,
                        .Codbco = objLayout.CodigoDoBanco,
                        .Codage = objLayout.Agencia,
                        .Codcta = objLayout.CodigoDaConta,
                        .Tpcodigo = objLayout.TipoCodigo,
                        .Numdup = objLayout.NumeroDuplicata,
                        .Dtemiss = objLayout.DataEmissao,
                        .Dtvenc = objLayout.DataVencimento,
                        .Valor = CDbl(objDuplicata.ValorDaDuplicata),
                        .Valorliquido = CDbl(objDuplicata.ValorLiquido),
                        .Sitboleto = objLayout.SituacaoDoBoleto,
                        .Usuario = Configuracao.Config.Usuario,
                        .Dtimpressao = objLayout.DataImpressao,
                        .Hrimpressao = objLayout.HoraImpressao,
                        .Nossonum = objLayout.NossoNumero,
                        .Linhadig = objLayout.LinhaDigitavel,
                        .Codbarra = objLayout.CodigoDeBarra
                    }

                ' The order per duplicata is slip row, bank counter, statement entry, then
                ' print. A failure at any step ends the loop, and earlier steps for this and
                ' previous duplicatas stay saved.
                p_objNegocio.sbSalvarBoleto(objBoletoBasico)

                'update t_banco

                p_objNegocio.sbAtualizaNossoNumero(p_objBanco)

                'GRAVANDO NO A TABELA DE EXTRATO (s_duplicata)
                objExtrato = New clsExtratoDuplicata(objDuplicata, objLayout)
                p_objNegocio.sbSalvarExtratoDaDuplicata(objExtrato)

                p_objNegocio.sbImprimir(objDuplicata.CodigoDoCliente, objLayout, strNomeArquivo, p_blnSalvarEmPdf)

            Next

            Return arrMensagens

        Catch ex As Exception
            Throw
        End Try
    End Function


    ''' <summary>
    ''' Writes the remittance file (header, one detail per slip with an optional type-5 record,
    ''' trailer) and returns the matching basRemessa rows. The rows are only built here, not
    ''' saved.
    ''' </summary>
    Public Function fnGerarRemessa(p_strCaminho As String, p_objBanco As clsDadosBanco, p_objDados As List(Of clsDadosBoleto), p_objNegocio As negFinBoleto) As List(Of basRemessa) Implements IBanco.fnGerarRemessa
        Try
            Dim objBoletosRemessa As List(Of basRemessa)
            ' ToList runs the query at once, so fnBuscarSequencialDoExtrato is called for
            ' every slip before the file is opened. Now is read per row, so rows built across
            ' a second boundary carry different generation times.
            objBoletosRemessa = (From Boleto As clsDadosBoleto In p_objDados
                                 Select New basRemessa With {
                                     .Empresa = p_objBanco.Empresa,
                                     .Tpcodigo = Boleto.TipoCodigo,
                                     .Numdup = Boleto.NumeroDuplicata,
                                     .Seqregdupex = p_objNegocio.fnBuscarSequencialDoExtrato(p_objBanco.Empresa, Boleto.TipoCodigo, Boleto.NumeroDuplicata),
                                     .Codbco = p_objBanco.Codigo,
                                     .Codage = p_objBanco.Agencia,
                                     .Codcta = p_objBanco.Conta,
                                     .Lote = p_objBanco.Lote,
                                     .Dtgeracao = Now.ToString("yyyyMMdd"),
                                     .Hrgeracao = Now.ToString("HHmmss"),
                                     .Valorpagar = Boleto.ValorDocumento,
                                     .Valorliquido = Boleto.ValorLiquido,
                                     .Nossonum = Boleto.NossoNumero,
                                     .Tiporemessa = "I", 'Envio
                                     .Situacaorecebimento = "E", 'EMI
                                     .Ocorrenciaretorno = "",
                                     .Usuario = Configuracao.Config.Usuario
                                     }).ToList()

            ' Record numbering: the header is record 1, details start at 2, and
            ' fnEscreverDetalhes returns the number of the last record so the trailer takes
            ' the next one. With three slips the header is 1, details are 2 to 4 and the
            ' trailer is 5. With no slips the trailer is record 2.
            Dim intLinhas As Integer = 0

            ' Encoding.Default is the system ANSI code page, so accented letters go out as
            ' single bytes. Append is False, so an existing file at the path is replaced.
            Dim objArquivo As New StreamWriter(p_strCaminho, False, System.Text.Encoding.Default)

            Try
                intLinhas = fnEscreverHeader(p_objBanco, intLinhas, objArquivo)

                ' This moves past the header so the first detail is record 2.
                intLinhas += 1

                intLinhas = fnEscreverDetalhes(p_objBanco, p_objDados, intLinhas, objArquivo)

                intLinhas = fnEscreverTrailer(intLinhas, objArquivo)

            Finally
                ' Close flushes the buffered records to the file.
                objArquivo.Close()
                objArquivo.Dispose()
            End Try
            objArquivo = Nothing


            Return objBoletosRemessa

        Catch ex As Exception
            Throw
        End Try
    End Function


    ''' <summary>
    ''' Reads the whole return file, checks its first line, and returns one clsDadosRetorno per
    ''' detail line.
    ''' </summary>
    Public Function fnTratarRetorno(p_strCaminho As String, p_objBanco As clsDadosBanco, p_objNegocio As negFinBoleto) As List(Of clsDadosRetorno) Implements IBanco.fnTratarRetorno
        Try
            Dim objDadosRetorno As List(Of clsDadosRetorno) = New List(Of clsDadosRetorno)
            Dim arrLinhasDoArquivo As List(Of String) = New List(Of String)
            Dim objArquivo As StreamReader
            objArquivo = New StreamReader(p_strCaminho)
            While Not objArquivo.EndOfStream
                arrLinhasDoArquivo.Add(objArquivo.ReadLine())
            End While

            ' The file is closed before any parsing. An empty file has no first line, so the
            ' First() call in the check below throws InvalidOperationException.
            objArquivo.Close()
            objArquivo.Dispose()
            objArquivo = Nothing

            'Primeira Linha, validar se o arquivos é de retorno e se é do Banco Do Brasil.
            sbValidarArquivo(arrLinhasDoArquivo.First())

            Dim objdadoRetorno As clsDadosRetorno
            'Agora montar os resultados.
            For Each arrLinha As String In arrLinhasDoArquivo
                ' Every line goes through fnMontaDetalhe, header and trailer included. Only
                ' 400-character lines starting with "7" produce a record; the rest return
                ' Nothing and are skipped.
                objdadoRetorno = fnMontaDetalhe(arrLinha)

                If objdadoRetorno IsNot Nothing Then
                    objDadosRetorno.Add(objdadoRetorno)
                End If
            Next

            Return objDadosRetorno

        Catch ex As Exception
            Throw
        End Try
    End Function

    ''' <summary>
    ''' The barcode is Banco + Moeda + check digit + FatorVencimento + ValorDocumento + a free
    ''' field chosen by the length of CodigoUsuarioRemessa. The check digit is Calcula_MOD11
    ''' over the same string without it. For lengths other than 4, 6 or 7 the result is an empty
    ''' string.
    ''' </summary>
    Function fnGerarCodigoBarras(p_objDados As clsDadosBoleto) As String Implements IBanco.fnGerarCodigoBarras
        Dim strCodigoFixo As String = ""
        Dim objBoleto As clsDadosBoleto
        Dim codigoCarteira As String
        Dim codigoMod11 As String

        Try

            ' Formata as informações do boleto
            objBoleto = fnFormatarDados(p_objDados)

            ' fnFormatarDados is applied again here. Its padding of Agencia, Carteira, Conta,
            ' ValorDocumento and DigitoConta gives the same result when repeated, so data that
            ' is already formatted keeps those values.
            If objBoleto.CodigoUsuarioRemessa.Length = 4 Then

                ' The free field is the 11-character nosso número built for a 4-digit code,
                ' the 4-digit agency, "0", the 7-character account and the 2-digit carteira:
                ' 25 characters.
                codigoCarteira = objBoleto.NossoNumero + objBoleto.Agencia + "0" + objBoleto.Conta + objBoleto.Carteira
                strCodigoFixo = objBoleto.Banco + objBoleto.Moeda + objBoleto.FatorVencimento + objBoleto.ValorDocumento + codigoCarteira

                ' Efetua o "Verificar MOD11"
                codigoMod11 = clsCalculos.Calcula_MOD11(strCodigoFixo)

                ' Calula o digito verificador
                strCodigoFixo = objBoleto.Banco + objBoleto.Moeda + codigoMod11 + objBoleto.FatorVencimento + objBoleto.ValorDocumento + codigoCarteira

            ElseIf objBoleto.CodigoUsuarioRemessa.Length = 6 Then
                If objBoleto.Carteira = 21 Then
                    codigoCarteira = objBoleto.CodigoUsuarioRemessa + "00000000000000000000" + objBoleto.Carteira
                    strCodigoFixo = objBoleto.Banco + objBoleto.Moeda + objBoleto.FatorVencimento + objBoleto.ValorDocumento + codigoCarteira
                    ' Efetua o "Verificar MOD11"
                    codigoMod11 = clsCalculos.Calcula_MOD11(strCodigoFixo)
                    ' codigo de barras - Calula o digito verificador
                    strCodigoFixo = objBoleto.Banco + objBoleto.Moeda + codigoMod11 + objBoleto.FatorVencimento + objBoleto.ValorDocumento + codigoCarteira
                Else
                    ' As for a 4-digit code: nosso número, agency, "0" and the 7-character account, carteira: 25 characters.
                    codigoCarteira = objBoleto.NossoNumero + objBoleto.Agencia + "0" + objBoleto.Conta + objBoleto.Carteira
                    strCodigoFixo = objBoleto.Banco + objBoleto.Moeda + objBoleto.FatorVencimento + objBoleto.ValorDocumento + codigoCarteira
                    ' Efetua o "Verificar MOD11"
                    codigoMod11 = clsCalculos.Calcula_MOD11(strCodigoFixo)
                    ' Calula o digito verificador
                    strCodigoFixo = objBoleto.Banco + objBoleto.Moeda + codigoMod11 + objBoleto.FatorVencimento + objBoleto.ValorDocumento + codigoCarteira
                End If


            ElseIf objBoleto.CodigoUsuarioRemessa.Length = 7 Then
                ' The free field is six zeros, the 17-digit nosso número and the 2-digit
                ' carteira: 25 characters. With a 4-character Banco+Moeda, a 4-digit factor
                ' and a 10-digit value, the barcode has 44 digits.
                codigoCarteira = "000000" + objBoleto.NossoNumero + objBoleto.Carteira
                strCodigoFixo = objBoleto.Banco + objBoleto.Moeda + objBoleto.FatorVencimento + objBoleto.ValorDocumento + codigoCarteira
                ' Efetua o "Verificar MOD11"
                codigoMod11 = clsCalculos.Calcula_MOD11(strCodigoFixo)
                ' Calula o digito verificador
                strCodigoFixo = objBoleto.Banco + objBoleto.Moeda + codigoMod11 + objBoleto.FatorVencimento + objBoleto.ValorDocumento + codigoCarteira
            End If

            Return strCodigoFixo

        Catch ex As Exception
            ' Failures surface as a plain Exception with the original message appended, so
            ' callers cannot catch the original exception type.
            Throw New Exception("Erro no cáculo do código de barras. " & ex.Message)
        End Try
    End Function

    Public Function fnGerarLinhaDigitavel(p_objDados As clsDadosBoleto) As String Implements IBanco.fnGerarLinhaDigitavel
        Try
            ' The data is used as passed, without fnFormatarDados, so FatorVencimento and
            ' ValorDocumento must already be in barcode form, as fnGerarBoleto leaves them.
            ' CodigoDeBarras must be at least 44 characters or Substring throws.
            Dim objDado As clsDadosBoleto = p_objDados

            ' Efetua o calulo para o primeiro campo
            Dim strPrimeiroCampo As String = objDado.Banco & objDado.Moeda & objDado.CodigoDeBarras.Substring(19, 5)
            ' Field 1 is Banco, Moeda and the five barcode characters from index 19, followed
            ' by a MOD10 digit.
            strPrimeiroCampo = strPrimeiroCampo & fnCalculaMOD10(strPrimeiroCampo)

            ' Efetua o calulo para o segundo campo
            Dim strSegundoCampo As String = objDado.CodigoDeBarras.Substring(24, 10)
            ' Each field is appended to the previous ones, so the result is one run of digits
            ' with no dots or spaces. With a 4-character Banco+Moeda and a 4-digit
            ' FatorVencimento the lengths are 10 + 11 + 11 + 1 + 14 = 47.
            strSegundoCampo = strPrimeiroCampo & strSegundoCampo & fnCalculaMOD10(strSegundoCampo)

            ' Efetua o calulo para o terceiro campo
            Dim strTerceiroCampo As String = objDado.CodigoDeBarras.Substring(34, 10)
            strTerceiroCampo = strSegundoCampo & strTerceiroCampo & fnCalculaMOD10(strTerceiroCampo)

            ' Efetua o calulo para o quarto campo
            Dim strQuartoCampo As String = clsCalculos.Calcula_MOD11(objDado.CodigoDeBarras.Substring(0, 4) & objDado.CodigoDeBarras.Substring(5, 39))
            ' Field 4 recomputes the barcode check digit over the barcode minus index 4. That
            ' is where fnGerarCodigoBarras puts the digit when Banco plus Moeda are 4
            ' characters, so the two digits match.
            strQuartoCampo = strTerceiroCampo & strQuartoCampo

            ' Efetua o calulo para o quinto campo
            Dim strQuintoCampo As String = objDado.FatorVencimento & objDado.ValorDocumento
            Return strQuartoCampo & strQuintoCampo
        Catch ex As Exception
            Throw New Exception("Erro no cáculo da linha digitável." & ex.Message)
        End Try
    End Function

    Public Function fnFormatarDados(p_objDados As clsDadosBoleto) As clsDadosBoleto Implements IBanco.fnFormatarDados
        Try

            Dim objBoleto As clsDadosBoleto = p_objDados.Clone()

            ' "123" becomes "0123"; longer values keep their last 4 characters.
            objBoleto.Agencia = Right("0000" + objBoleto.Agencia.Trim(), 4)
            ' "7" becomes "07".
            objBoleto.Carteira = Right("00" + objBoleto.Carteira.Trim(), 2)
            objBoleto.NossoNumero = String.Format("{0:00000000000}", objBoleto.NossoNumero.Trim())
            ' "12345" becomes "0012345"; longer values keep their last 7 characters.
            objBoleto.Conta = Right("0000000" + objBoleto.Conta.Trim(), 7)
            ' The formatted copy always gets DigitoConta "0".
            objBoleto.DigitoConta = "0"

            ' Separators are stripped and the result is left-padded to 10, e.g. "1.234,56"
            ' becomes "0000123456". Only the last 10 digits are kept, and the input must carry
            ' two decimal places for the digits to mean cents.
            objBoleto.ValorDocumento = Right("0000000000" + objBoleto.ValorDocumento.Trim().Replace(",", "").Replace(".", ""), 10)
            Return objBoleto

        Catch ex As Exception
            Throw
        End Try
    End Function


#Region "Razendo Remessa"

    ''' <summary>
    ''' Função responsável por gerar o cabeçalho (Header) do arquivo de Remessa.
    ''' </summary>
    ''' <param name="p_objBanco"></param>
    ''' <param name="p_intLinhas"></param>
    ''' <param name="p_objArquivo"></param>
    ''' <returns></returns>
    Private Function fnEscreverHeader(p_objBanco As clsDadosBanco, p_intLinhas As Integer, p_objArquivo As StreamWriter) As Integer
        Try
            Dim intLinhas As Integer = p_intLinhas
            Dim objStrHeader As StringBuilder = New StringBuilder()

            objStrHeader.Clear()
            objStrHeader.Append("0") 'Código do Registro Identificador = 0
            objStrHeader.Append("1") 'Operação Código de Remessa = 1
            objStrHeader.Append("REMESSA") 'Código de Remessa Literal de Remessa = REMESSA
            objStrHeader.Append("01") 'Serviço = 01
            objStrHeader.Append("COBRANCA") 'Literal de Serviço = COBRANCA
            objStrHeader.Append(New String(" ", 7)) 'Branco = (7) brancos


            ' The header has 391 fixed characters. That count assumes the name stays 30
            ' characters after fnLimpaCaracteres and Lote is at most 7. Agency digit, account
            ' digit and CodigoUsuarioRemessa must therefore total exactly 9 characters, or the
            ' length check below throws.
            objStrHeader.Append(p_objBanco.Agencia.Trim().PadLeft(4, "0")) 'Agência do Beneficiário = (4 Números ) 

            objStrHeader.Append(p_objBanco.DigitoAgencia) 'Dígito Verificador da Agência = (1 alfanumérico)

            objStrHeader.Append(p_objBanco.Conta.Trim().PadLeft(8, "0")) 'Número da Conta Corrente = Envolver 0 ( (8 Números ) 
            objStrHeader.Append(p_objBanco.DigitoConta) 'Digito Verificador da Conta Corrente = Digito verificador que envolve os numeros da agencia e conta = (1 alfanumérico)
            objStrHeader.Append("000000".Trim()) 'Fixo "000000" = (6 Números ) 
            objStrHeader.Append(fnLimpaCaracteres(Left(p_objBanco.RazaoSocialDaEmpresa, 30).PadRight(30, " ").ToUpper)) '(1 alfanumérico ) A         
            objStrHeader.Append("001BANCO DO BRASIL") '(2 Textos + 11 Textos + 3 brancos)
            objStrHeader.Append(Format(Now(), "ddMMyy").Trim()) ' dia, mês e ano de emissão do arquivo      
            ' Left(…, 30) lets up to 30 characters through and PadLeft only pads, so a Lote
            ' longer than 7 characters makes the header exceed 400.
            objStrHeader.Append(Left(p_objBanco.Lote, 30).PadLeft(7, "0")) '(7 Números )    N    Número sequencial a ser utilizado.   
            objStrHeader.Append(New String(" ", 22)) '22 BRANCOS
            objStrHeader.Append(p_objBanco.CodigoUsuarioRemessa) '"Nº Convênio Líder Reservado para o Banco"
            objStrHeader.Append(New String(" ", 258)) '  Brancos
            objStrHeader.Append("000001".Trim()) '      N       Nº Sequencial do REGISTRO no ARQUIVO  

            intLinhas += 1

            ' The line is written before its length is checked, so when the check throws, the
            ' file already holds the rejected header.
            p_objArquivo.WriteLine(objStrHeader.ToString)

            'Validação....
            If objStrHeader.Length <> 400 Then
                Throw New Exception("Linha Header (" & intLinhas & ") inválida, montada com " & objStrHeader.Length & " caracteres.")
            End If

            Return intLinhas
        Catch ex As Exception
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Função responsável por gerar as linhas de detalhe do arquivo de remessa.
    ''' </summary>
    ''' <param name="p_objBanco"></param>
    ''' <param name="p_objDados"></param>
    ''' <param name="p_intLinhas"></param>
    ''' <param name="p_objArquivo"></param>
    ''' <returns></returns>
    Private Function fnEscreverDetalhes(p_objBanco As clsDadosBanco, p_objDados As List(Of clsDadosBoleto), p_intLinhas As Integer, p_objArquivo As StreamWriter) As Integer
        Try

            Dim intLinhas As Integer = p_intLinhas
            Dim objStrDetalhes As New StringBuilder()
            Dim strTexto As String

            For Each objDado As clsDadosBoleto In p_objDados
                ' One builder is reused, and Clear resets it for each slip.
                objStrDetalhes.Clear()

                '000-DETALHES
                'TIPO REGISTRO DETALHE
                'Tamanho:          001
                'Posição Inicial:  001
                'Tipo:             N
                'Descrição: Identificação 7 (sete) ao código de registro detalhe.
                objStrDetalhes.Append("7")

                '001-DETALHES
                'IDENTIFICAÇÃO TIPO DE INSCRIÇÃO
                'Tamanho:          002
                'Posição Inicial:  002
                'Tipo:             N
                'Descrição: Tipo de inscrição da empresa.
                objStrDetalhes.Append("02")

                '002-DETALHES
                'NÚMERO DE INSCRIÇÃO CLIENTE CONTROLE/
                'Tamanho:          014
                'Posição Inicial:  003
                'Tipo:             N
                'Descrição: Número de inscrição da empresa.
                objStrDetalhes.Append(p_objBanco.CnpjDaEmpresa)

                '003-DETALHES
                'AGÊNCIA, DÍGITO DA AGÊNCIA, CONTA E DÍGITO DA CONTA
                'Posição Inicial:  017
                'Tipo:             N
                objStrDetalhes.Append(p_objBanco.Agencia.Trim().PadLeft(4, "0"))

                ' PadLeft(1) turns an empty digit into one blank; a longer digit is written
                ' whole.
                objStrDetalhes.Append(p_objBanco.DigitoAgencia.Trim().PadLeft(1, " "))

                ' The detail zero-pads the account to 8 on the left, as the header does.
                objStrDetalhes.Append(p_objBanco.Conta.Trim().PadLeft(8, "0"))

                objStrDetalhes.Append(p_objBanco.DigitoConta.Trim().PadLeft(1, " "))

                '005-DETALHES
                'CÓDIGO DE USUÁRIO DA REMESSA
                'Tamanho:          007
                'Posição Inicial:  032
                'Tipo:             N
                If p_objBanco.CodigoUsuarioRemessa.Length < 7 Then
                    ' Codes shorter than 7 are zero-padded on the left, e.g. "1234" becomes
                    ' "0001234".
                    objStrDetalhes.Append(p_objBanco.CodigoUsuarioRemessa.PadLeft(7, "0"))
                ElseIf p_objBanco.CodigoUsuarioRemessa.Length > 7 Then
                    objStrDetalhes.Append(p_objBanco.CodigoUsuarioRemessa.Substring(0, 7))
                Else
                    objStrDetalhes.Append(p_objBanco.CodigoUsuarioRemessa)
                End If

                '006-DETALHES
                'IDENTIFICADOR DA EMPRESA CÓDIGO DA EMPRESA/
                'Tamanho:          025
                'Posição Inicial:  039
                'Tipo:             X
                'Descrição: Código de identificação atribuído pela empresa ao título. 
                '           Uso livre da empresa. Não deve ser repetido. 
                '           Campo de preenchimento obrigatório pela empresa. 
                '
                strTexto = objDado.NumeroDuplicata

                If strTexto.Length < 25 Then
                    ' NumeroDuplicata fills 25 positions, zero-padded on the left or cut to
                    ' its first 25, e.g. "123" becomes 22 zeros followed by "123".
                    objStrDetalhes.Append(strTexto.PadLeft(25, "0"))
                ElseIf strTexto.Length > 25 Then
                    objStrDetalhes.Append(strTexto.Substring(0, 25))
                Else
                    objStrDetalhes.Append(strTexto)
                End If

                '007-DETALHES
                'IDENTIFICAÇÃO DO TÍTULO NO BANCO NÚMERO NOSSO NÚMERO
                'Tamanho:          017
                'Posição Inicial:  064
                'Tipo:             X
                'Descrição:  Campo com formato diferente, conforme a existência ou não de convênio.
                '           Com Registro – com conta cobrança desenvolvida em moeda nacional (variação 11/31)
                '           Com Registro – com conta cobrança desenvolvida em moeda “estrangeira” (variação 12)
                '           Cobrança Sem Registro – com conta cobrança indexada a cambiais ou não (variação 17/51)
                '           Número Nosso Número, controle do BANCO. 
                '           Campo alfanumérico. 
                '
                If (p_objBanco.Carteira = "11" Or p_objBanco.Carteira = "31" Or p_objBanco.Carteira = "51") Then
                    ' Carteiras 11, 31 and 51 send 17 zeros in place of the nosso número.
                    ' Every other carteira writes NossoNumero trimmed but unpadded, so it must
                    ' already be 17 characters long, as the 7-digit code path of fnGerarBoleto
                    ' produces.
                    objStrDetalhes.Append(New String("0", 17))
                ElseIf (p_objBanco.Carteira = "12" Or p_objBanco.Carteira = "15" Or p_objBanco.Carteira = "17") Then
                    objStrDetalhes.Append(objDado.NossoNumero.Trim())
                Else
                    objStrDetalhes.Append(objDado.NossoNumero.Trim())
                End If

                '008-DETALHES
                'DATA SEGUNDO DESCONTO
                'Indicada com zeros, uma vez que não se trabalha com segundo desconto.
                objStrDetalhes.Append("00")

                '009-DETALHES
                'MOEDA
                'Tamanho:          002
                'Posição Inicial:  110
                'Tipo:             N
                'Descrição: Código da moeda utilizada com os dígitos (00 = Moeda corrente).
                objStrDetalhes.Append("00")

                '010-DETALHES
                'BRANCOS
                'Tamanho:          003
                'Posição Inicial:  112
                'Tipo:             X
                'Descrição: Brancos.
                objStrDetalhes.Append(New String(" ", 3))

                '011-DETALHES
                'INDICATIVO DE MENSAGEM / RATEIO DE CRÉDITO
                'Tamanho:          001
                'Posição Inicial:  115
                'Tipo:             N
                'Descrição: Utilizado para indicar se a(s) mensagem(ns) a ser(em) impressa(s) neste título é(são) genérica(s) (campo de mensagens do bloqueto) ou personalizada(s) (específica somente para este título). 
                '       Valores válidos: 
                '           Branco = genérica - R$ 2,00 por registro enviado; 
                '           A = Mensagem Específica por título (sem custo adicional). 
                '           Ou campo relativo a Rateio de Crédito - MODALIDADE: Rateio de Crédito (sem opção de comparecimento do sacado ao bloqueto para pagamento em qualquer agência)
                objStrDetalhes.Append(" ")

                '013-DETALHES
                'NÚMERO DA CARTEIRA
                'Tamanho:          003
                'Posição Inicial:  116
                'Tipo:             N
                'Observação: Número da carteira
                objStrDetalhes.Append(New String(" ", 3))

                '014-DETALHES
                'BONIFICAÇÃO
                'Tamanho:          003
                'Posição Inicial:  122
                'Tipo:             N
                objStrDetalhes.Append("019")

                '015-DETALHES
                'TIPO DE COBRANÇA
                'Tamanho:          001
                'Posição Inicial:  125
                'Tipo:             X
                'Descrição: Preencher com 0 (zero). 
                'Dígito (DV) do código de convênio Líder de 7 posições - Posição 063 (*)
                objStrDetalhes.Append("0")

                '016-DETALHES
                'VALOR DA BONIFICAÇÃO OU PERCENTUAL DA MULTA
                'Tamanho:          006
                'Posição Inicial:  126
                'Tipo:             N
                'Descrição: Indicada com zeros, uma vez que não se trabalha com bonificação.
                objStrDetalhes.Append("000000")

                '017-DETALHES
                'BRANCOS
                'Tamanho:          005
                'Posição Inicial:  132
                'Tipo:             X
                'Descrição: Brancos.
                objStrDetalhes.Append(New String(" ", 5))

                '018-DETALHES
                'INDICATIVO DA CARTEIRA
                'Tamanho:          002
                'Posição Inicial:  137
                'Tipo:             N
                'Descrição: Código da carteira emissão (11/31 = Simples com registro/ 
                '                                      12 = Rápida com registro/ 
                '                                      17/51 = Simples sem registro).
                objStrDetalhes.Append(p_objBanco.Carteira.Trim())

                '019-DETALHES
                'IDENTIFICAÇÃO DE OCORRÊNCIA CÓDIGO REMESSA (01)
                'Tamanho:          002
                'Posição Inicial:  139
                'Tipo:             X
                'Descrição: Fixar em 01 – Identificação tipo de registro.
                objStrDetalhes.Append("01")

                '020-DETALHES
                'NÚMERO DO DOCUMENTO PRIMEIRA INSTRUÇÃO
                'Tamanho:          010
                'Posição Inicial:  141
                'Tipo:             X
                'Descrição: Deve corresponder ao número inscrito no título, através do qual o cliente controla o(s) seu(s) documento(s). 
                '           Preferencialmente deve ser o n.º da duplicata, fatura, nota de débito ou apólice de seguro, etc. (Quando circulável, Ver Manual). 
                '           Campo alfanumérico. 
                '           O campo deve ser preenchido com: 
                '               - NOTA FISCAL / NÚMERO DA DUPLICATA
                '               - APÓLICE (NÚMERO DO DOCUMENTO CADASTRADO NA SUBCONTA VINCULADA)
                '               - APÓLICE PROVISÓRIA (NÚMERO DO CADASTRO DO CLIENTE)
                '               - PRESTAÇÃO (NÚMERO DA PRESTAÇÃO SEGUIDO DE BARRA MAIS NÚMERO DO CONTRATO)

                strTexto = objDado.NumeroDuplicata

                ' Here NumeroDuplicata is blank-padded on the right to 10, unlike the
                ' zero-padded 25-position field above.
                If strTexto.Length < 10 Then
                    objStrDetalhes.Append(strTexto.PadRight(10, " "))
                ElseIf strTexto.Length > 10 Then
                    objStrDetalhes.Append(strTexto.Substring(0, 10))
                Else
                    objStrDetalhes.Append(strTexto)
                End If

                '021-DETALHES
                'DATA DE VENCIMENTO DO TÍTULO
                'Tamanho:          006
                'Posição Inicial:  151
                'Tipo:             N
                'Descrição: Preenchimento: Formato DDMMAA. 
                '           (Nota: Todos os campos de data devem ser informados com 8 caracteres nos formatos DDMMAA ou DDMMAAAA, sendo as barras e pontos separadores de data). 
                '           Título com vencimento à vista deve ser informado: “00” (na remessa C.N.A.B.) e “data de emissão ou data do registro” (no Registro On-line)
                '           16 a 23 NÚMERO CONTROLE DA MENSAGEM
                '           Caso nenhuma data de vencimento seja fornecida, disponibilizar à vista "00000000"(8 zeros). Todos os campos de data devem ser informados com 8 caracteres nos formatos DDMMAA ou DDMMAAAA, sendo as barras e pontso separadores de data.

                objStrDetalhes.Append(objDado.DataVencimento.Replace("/", "").Substring(0, 4))
                ' DataVencimento must be dd/MM/yyyy. With the slashes removed, characters 0–3
                ' are ddMM and 6–7 are the last two year digits, which gives DDMMAA. Any other
                ' format shifts the slice or makes it throw.
                objStrDetalhes.Append(objDado.DataVencimento.Replace("/", "").Substring(6, 2))

                '022-DETALHES
                'VALOR DO TÍTULO
                'Tamanho:          013
                'Posição Inicial:  157
                'Tipo:             N
                'Descrição: Com duas decimais e sem edição (sem ponto e vírgula). Quando não houver valor (ex.: títulos cobrados sem valor ou contra apresentação de documento de débito) informar “zeros”. 
                '           Somente a 1a. instrução poderá ter este campo com zeros, sendo que nas demais instruções ou ocorrências deverá ter o VALOR MAIOR QUE ZERO. 
                '           CAMPO COM 13 POSIÇÕES SEM PONTO E VÍRGULA 
                '           Preencher com: “0” NO CASO DE APOLICE PROVISORIA e diferente de “0” para todos os demais produtos.

                strTexto = objDado.ValorDocumento.Replace(",", "")
                strTexto = strTexto.Replace(".", "")

                ' Separators are removed, then the text is zero-padded to 13, e.g. "1.234,56"
                ' becomes "0000000123456". Longer text keeps its first 13 characters.
                If strTexto.Length < 13 Then
                    objStrDetalhes.Append(strTexto.PadLeft(13, "0"))
                ElseIf strTexto.Length > 13 Then
                    objStrDetalhes.Append(strTexto.Substring(0, 13))
                Else
                    objStrDetalhes.Append(strTexto)
                End If

                '023-DETALHES
                'BANCO ENCARREGADO DA COBRANÇA
                'Tamanho:          003
                'Posição Inicial:  170
                'Tipo:             N
                objStrDetalhes.Append("001")

                '024-DETALHES
                'IDENTIFICAÇÃO DA AGÊNCIA COBRADORA
                'Tamanho:          005
                'Posição Inicial:  170
                'Tipo:             N
                'Descrição: Preencher com zeros.
                objStrDetalhes.Append("0000")

                '025-DETALHES
                'BRANCOS
                'Tamanho:          001
                'Posição Inicial:  178
                'Tipo:             X
                'Descrição: Brancos.
                objStrDetalhes.Append(" ")

                '026-DETALHES
                'ESPÉCIE DO TÍTULO
                'Tamanho:          002
                'Posição Inicial:  179
                'Tipo:             X
                'Descrição: Tabela de Espécie. Que havendo dúvida, consulte nosso departamento. Preencher com 01.
                objStrDetalhes.Append("01")

                '027-DETALHES
                'IDENTIFICAÇÃO DE CONSTA/NÃO CONSTA NO CADASTRO DOS BANCOS PROTESTO
                'Tamanho:          001
                'Posição Inicial:  181
                'Tipo:             X
                'Descrição: “S” – Sim “N” – Não
                objStrDetalhes.Append("N")

                '028-DETALHES
                'DATA DE EMISSÃO
                'Tamanho:          006
                'Posição Inicial:  182
                'Tipo:             N
                'Descrição: No formato DDMMAA.
                objStrDetalhes.Append(objDado.DataEmissao.Replace("/", "").Substring(0, 4))
                ' The same DDMMAA slicing as the due date applies, so DataEmissao must also be
                ' dd/MM/yyyy.
                objStrDetalhes.Append(objDado.DataEmissao.Replace("/", "").Substring(6, 2))

                '029-DETALHES
                'INSTRUÇÃO/ALEGAÇÃO CÓDIGO DA PRIMEIRA INSTRUÇÃO/ALEGAÇÃO
                'Tamanho:          002
                'Posição Inicial:  188
                'Tipo:             N
                'Descrição: Preferencialmente “00”. (Ver relação das instruções a seguir ). Para maiores informações contate seu Gerente.
                objStrDetalhes.Append(p_objBanco.INSTRUCAO.Trim())

                '030-DETALHES
                'ÁREA LIVRE DA EMPRESA INDICAR VALOR DIÁRIO DE MORA  ÁREA LIVRE DA EMPRESA
                'Tamanho:          013
                'Posição Inicial:  190
                'Tipo:             N
                'Descrição: Campo de uso livre da empresa, restrito ao 
                'valor a ser lançado em um dos seguintes campos: 
                'Valor diário de Mora, Juros/Dia ou Desc. por Dia. 
                'Limitado a R$ 99.999.999.999,99 nas demais instruções
                objStrDetalhes.Append(p_objBanco.Mora.Replace(",", "").PadLeft(13, "0"))

                '031-DETALHES
                'CÓDIGO DE DESCONTO DEPOIS CÓDIGO DE DESCONTO DEPOIS
                'Tamanho:          006
                'Posição Inicial:  203
                'Tipo:             N
                objStrDetalhes.Append("000000")

                '032-DETALHES
                'VALOR DO DESCONTO DEPOIS VALOR DO DESCONTO DEPOIS
                'Tamanho:          013
                'Posição Inicial:  209
                'Tipo:             N
                objStrDetalhes.Append("0000000000000")

                '033-DETALHES
                'VALOR DO IOF
                'Tamanho:          013
                'Posição Inicial:  222
                'Tipo:             N
                'Descrição: IOF devido p/compra de títulos pelas empresas de "factoring".
                objStrDetalhes.Append("0000000000000")

                '034-DETALHES
                'ABATIMENTO
                'Tamanho:          013
                'Posição Inicial:  235
                'Tipo:             N
                'Descrição: Valor do abatimento a ser concedido ou cancelado.
                'ABATIMENTO 248 13 N  Isento
                objStrDetalhes.Append("0000000000000")

                '035-DETALHES
                'IDENTIFICADOR DE 1 (UM) ABATIMENTO CÓDIGO DE INSCRIÇÃO DO SACADO
                'Tamanho:          002
                'Posição Inicial:  261
                'Tipo:             N
                'Descrição: 01 – Pessoa física
                '           02 – Pessoa jurídica 
                '           99 – Outros
                '           Demais campos:
                '           Brancos.
                If objDado.TipoPessoa = "F" Then
                    ' "F" gives 01 and "J" gives 02; any other value, empty included, writes
                    ' 00.
                    objStrDetalhes.Append("01")
                ElseIf objDado.TipoPessoa = "J" Then
                    objStrDetalhes.Append("02")
                Else
                    objStrDetalhes.Append("00")
                End If


                '036-DETALHES
                'NÚMERO DE INSCRIÇÃO DO SACADO
                'Tamanho:          014
                'Posição Inicial:  263
                'Tipo:             X
                'Descrição: CPF ou CNPJ.
                'NÚMERO DE INSCRIÇÃO DO SACADO 263 14 X  b3/b5
                If objDado.CPFCNPJ.Length < 14 Then
                    ' CPFCNPJ is used as stored, so it must hold digits only. It is
                    ' zero-padded on the left to 14 or cut to its first 14 characters.
                    objStrDetalhes.Append(objDado.CPFCNPJ.PadLeft(14, "0"))
                ElseIf objDado.CPFCNPJ.Length > 14 Then
                    objStrDetalhes.Append(objDado.CPFCNPJ.Substring(0, 14))
                Else
                    objStrDetalhes.Append(objDado.CPFCNPJ)
                End If

                '037-DETALHES
                'NOME DO PAGADOR/SACADO
                'Tamanho:          037
                'Tipo:             X
                'Descrição: Nome do Pagador/sacado
                If objDado.RazaoSocialDoCliente.Length < 37 Then
                    ' Free-text fields are blank-padded on the right or cut to length. They do
                    ' not pass through fnLimpaCaracteres as the header name does.
                    objStrDetalhes.Append(objDado.RazaoSocialDoCliente.PadRight(37, " "))
                ElseIf objDado.RazaoSocialDoCliente.Length > 37 Then
                    objStrDetalhes.Append(objDado.RazaoSocialDoCliente.Substring(0, 37))
                Else
                    objStrDetalhes.Append(objDado.RazaoSocialDoCliente)
                End If

                '038-DETALHES
                'BRANCOS
                'Tamanho:          003
                'Tipo:             X
                'Descrição: Brancos.
                objStrDetalhes.Append(New String(" ", 3))

                '039-DETALHES
                'ENDEREÇO COMPLETO
                'Tamanho:          040
                'Tipo:             X
                'Descrição: Logradouro e número
                If objDado.EnderecoDoCliente.Length < 40 Then
                    objStrDetalhes.Append(objDado.EnderecoDoCliente.PadRight(40, " "))
                ElseIf objDado.EnderecoDoCliente.Length > 40 Then
                    objStrDetalhes.Append(objDado.EnderecoDoCliente.Substring(0, 40))
                Else
                    objStrDetalhes.Append(objDado.EnderecoDoCliente)
                End If

                '040-DETALHES
                'BAIRRO
                'Tamanho:          012
                'Tipo:             X
                'Descrição: Nesta posição – CEP, BAIRRO e CIDADE não é permitido uso de brancos ou zeros, levando em consideração que o boleto será utilizado como documento hábil para cobrança tanto em papel quanto em meio magnético em processo de cobrança eletrônica, cujo recebimento é efetuado por empresas especializadas, via cobrança judicial. 
                If objDado.BairroDoCliente.Length < 12 Then
                    objStrDetalhes.Append(objDado.BairroDoCliente.PadRight(12, " "))
                ElseIf objDado.BairroDoCliente.Length > 12 Then
                    objStrDetalhes.Append(objDado.BairroDoCliente.Substring(0, 12))
                Else
                    objStrDetalhes.Append(objDado.BairroDoCliente)
                End If

                '041-DETALHES
                'CEP E CIDADE
                'Tipo:             X
                'Descrição: CEP com 8 posições seguido da cidade com 15 posições.
                If objDado.CEPDoCliente.Length < 8 Then
                    ' The CEP is blank-padded on the right, so a short CEP keeps its digits at
                    ' the start.
                    objStrDetalhes.Append(objDado.CEPDoCliente.PadRight(8, " "))
                ElseIf objDado.CEPDoCliente.Length > 8 Then
                    objStrDetalhes.Append(objDado.CEPDoCliente.Substring(0, 8))
                Else
                    objStrDetalhes.Append(objDado.CEPDoCliente)
                End If

                If objDado.CidadeDoCliente.Length < 15 Then
                    objStrDetalhes.Append(objDado.CidadeDoCliente.PadRight(15, " "))
                ElseIf objDado.CidadeDoCliente.Length > 15 Then
                    objStrDetalhes.Append(objDado.CidadeDoCliente.Substring(0, 15))
                Else
                    objStrDetalhes.Append(objDado.CidadeDoCliente)
                End If

                '042-DETALHES
                'UNIDADE DE FEDERAÇÃO
                'Tamanho:          002
                'Tipo:             X
                'Descrição: Utilizado com a sigla do Estado. Exemplo “SP”.
                objStrDetalhes.Append(objDado.UFDoCliente)

                '043-DETALHES
                'OBSERVAÇÕES/MENSAGEM
                'Tamanho:          040
                'Tipo:             X
                If objDado.Observacao.Length < 40 Then
                    objStrDetalhes.Append(objDado.Observacao.PadRight(40, " "))
                ElseIf objDado.Observacao.Length > 40 Then
                    objStrDetalhes.Append(objDado.Observacao.Substring(0, 40))
                Else
                    objStrDetalhes.Append(objDado.Observacao)
                End If

                '044-DETALHES
                'NÚMERO DE DIAS PARA PROTESTO
                'Tamanho:          002
                'Tipo:             N
                objStrDetalhes.Append("  ")

                '045-DETALHES
                'USO DO BANCO
                'Tamanho:          001
                'Tipo:             X
                'Descrição: Brancos.
                objStrDetalhes.Append(" ")


                '046-DETALHES
                'NÚMERO SEQÜENCIAL DO REGISTRO NÚMERO SEQÜENCIAL DO REGISTRO NO ARQUIVO 395 006 N Sequencia
                'Tamanho:          006
                'Posição Inicial:  395
                'Tipo:             N
                'Descrição: Número seqüencial determinado para identificação de cada registro do arquivo
                strTexto = intLinhas.ToString()

                ' The sequence is zero-padded to 6. From 1000000 it takes 7 characters and
                ' lengthens the line.
                If strTexto.Length < 6 Then
                    objStrDetalhes.Append(strTexto.PadLeft(6, "0"))
                Else
                    objStrDetalhes.Append(strTexto)
                End If

                p_objArquivo.WriteLine(objStrDetalhes.ToString)

                'se existir Multa, grava um registro extra tipo 5 com o valor da multa
                If p_objBanco.Multa.Trim() <> "0" Then
                    ' The test compares against the exact text "0", so an empty Multa or
                    ' "0,00" also writes the type-5 record.
                    intLinhas += 1
                    sbEscreverDetalhesTipo5(objDado, intLinhas, p_objArquivo, p_objBanco)
                End If

                ' The counter advances past the last record written for the slip.
                intLinhas += 1
            Next

            ' This undoes the last increment so the value is the last record's number. With no
            ' slips it returns p_intLinhas - 1.
            Return intLinhas - 1
        Catch ex As Exception
            Throw
        End Try
    End Function

    ''' <summary>
    ''' This writes the type-5 record carrying the fine, right after its detail line.
    ''' </summary>
    Private Sub sbEscreverDetalhesTipo5(p_objBoleto As clsDadosBoleto, p_intLinhas As Integer, p_objArquivo As StreamWriter, p_objBanco As clsDadosBanco)
        Try

            Dim intLinhas As Integer = p_intLinhas
            Dim objStrDetalhes As New StringBuilder()
            Dim strTexto As String

            ' Layout: "5" + "99" + "2" + 6-digit date + 12-character fine + 1 digit + 371
            ' blanks + 6-digit sequence = 400, provided the formatted fine fits in 12
            ' characters. The date is the day after the due date, taken from
            ' DateTime.ToString() in the current culture and sliced as dd/MM/yyyy, so the
            ' culture must use that day-month-year order.
            objStrDetalhes.Clear()

            '000-DETALHES
            'TIPO REGISTRO DETALHE
            'Tamanho:          001
            'Posição Inicial:  001
            'Tipo:             N
            'Descrição: Identificação de Registro de Transação 5 (cinco) 
            objStrDetalhes.Append("5")
            '001-DETALHES
            'Multa Código
            'Tamanho:          002
            'Posição Inicial:  002
            'Tipo:             X
            'Descrição: Código da transação : 99 
            objStrDetalhes.Append("99")

            'Nro Instruções
            objStrDetalhes.Append("2")

            '03 GRAVA DATA 1
            objStrDetalhes.Append(CType(p_objBoleto.DataVencimento, DateTime).AddDays(1).ToString.Replace("/", "").Substring(0, 4))
            '04 GRAVA DATA 2
            objStrDetalhes.Append(CType(p_objBoleto.DataVencimento, DateTime).AddDays(1).ToString.Replace("/", "").Substring(6, 2))
            '05 GRAVA VALOR DA MULTA
            objStrDetalhes.Append(fnFormataValor(p_objBanco.Multa, 2).ToString.Replace(",", "").PadLeft(12, "0"))
            '06 GRAVA DIGITO DA CARTEIRA
            objStrDetalhes.Append(p_objBanco.DigitoConta.Trim().PadLeft(1, " "))
            '07 BRANCOS
            objStrDetalhes.Append(New String(" ", 371))

            strTexto = intLinhas.ToString

            If strTexto.Length < 6 Then
                objStrDetalhes.Append(strTexto.PadLeft(6, "0"))
            Else
                objStrDetalhes.Append(strTexto)
            End If

            p_objArquivo.WriteLine(objStrDetalhes.ToString)
        Catch ex As Exception
            Throw
        End Try
    End Sub


    ''' <summary>
    ''' Função responsável por gerar o trailer (rodapé) do arquivo de Remessa.
    ''' </summary>
    ''' <param name="p_intLinhas"></param>
    ''' <param name="p_objArquivo"></param>
    ''' <returns></returns>
    Private Function fnEscreverTrailer(p_intLinhas As Integer, p_objArquivo As StreamWriter) As Integer
        Try
            Dim intLinha As Integer = p_intLinhas
            Dim objStrTrailer As StringBuilder = New StringBuilder()

            objStrTrailer.Clear()
            objStrTrailer.Append("9")
            objStrTrailer.Append(New String(" ", 393))
            intLinha += 1
            ' The trailer is 1 + 393 blanks + 6 digits = 400. Past 999999, Format yields more
            ' than six digits and the length check throws.
            objStrTrailer.Append(Format(intLinha, "000000"))

            ' This uses Write, not WriteLine, so the file ends with no line break after the
            ' trailer.
            p_objArquivo.Write(objStrTrailer.ToString)

            'Validação....
            If objStrTrailer.Length <> 400 Then
                Throw New Exception("Linha Trailer (" & intLinha & ") inválida, montada com " & objStrTrailer.Length & " caracteres.")
            End If

            Return intLinha
        Catch ex As Exception
            Throw
        End Try
    End Function

#End Region

    ''' <summary>
    ''' This copies bank and slip data into the printable layout. Empresa, Carteira and
    ''' NossoNumero go through CType and CnpjDaEmpresa through Long.Parse, so non-numeric values
    ''' throw here.
    ''' </summary>
    Public Function fnMontaBoleto(p_objBanco As clsDadosBanco, p_objBoleto As clsDadosBoleto) As clsBoletoImp
        Try
            Dim objBoleto As clsBoletoImp = New clsBoletoImp()

            'Dados do Banco
            objBoleto.Empresa = CType(p_objBanco.Empresa, Integer)
            objBoleto.CodigoDoBanco = p_objBanco.Codigo
            objBoleto.Agencia = p_objBanco.Agencia
            objBoleto.DigitoAgencia = p_objBanco.DigitoAgencia
            objBoleto.EspecieDocumento = "DM"
            ' Mensagem is split on ';' into up to four instruction lines.
            objBoleto = fnCarregaInstrucoes(objBoleto, p_objBanco.Mensagem)
            objBoleto.CodigoDaConta = p_objBanco.Conta
            objBoleto.DigitoDaConta = p_objBanco.DigitoConta
            'Dados do Cliente ou Sacado
            objBoleto.TipoCodigo = p_objBoleto.TipoCodigo
            objBoleto.NumeroDuplicata = p_objBoleto.NumeroDuplicata
            ' The date strings are converted with CType(…, Date), which follows the current
            ' culture.
            objBoleto.DataEmissao = fnConverterData(CType(p_objBoleto.DataEmissao, Date))
            objBoleto.DataVencimento = fnConverterData(CType(p_objBoleto.DataVencimento, Date))
            objBoleto.Valor = p_objBoleto.ValorDocumento
            objBoleto.ValorLiquido = p_objBoleto.ValorLiquido
            objBoleto.SituacaoDoBoleto = "E"
            objBoleto.DataImpressao = fnConverterData(Now())
            objBoleto.HoraImpressao = fnConverterHora(Now())
            'LIMPAR o número da carteira:
            objBoleto.DigitoVerificador = fnDigitoVerificadorNossoNumero(CType(p_objBanco.Carteira, Integer), CType(p_objBoleto.NossoNumero.Trim(), Long))
            ' The check digit above uses p_objBanco.Carteira, and NossoNumero must convert to
            ' a Long, i.e. at most 19 digits.
            objBoleto.NossoNumero = p_objBoleto.NossoNumero
            objBoleto.LinhaDigitavel = p_objBoleto.LinhaDigitavel
            objBoleto.CodigoDeBarra = p_objBoleto.CodigoDeBarras
            objBoleto.CodigioCarteira = Format(CType(p_objBanco.Carteira, Integer), "00")

            'Dados do Beneficiário
            objBoleto.EnderecoBeneficiario = p_objBanco.EnderecoDaEmpresa
            ' The 14-digit CNPJ is formatted with dots, slash and dash, and a shorter number
            ' is zero-filled, e.g. 1 becomes "00.000.000/0000-01".
            objBoleto.CnpjBeneficiario = String.Format("{0:00\.000\.000/0000-00}", Long.Parse(p_objBanco.CnpjDaEmpresa.Trim()))
            objBoleto.RazaoSocialBeneficiario = p_objBanco.RazaoSocialDaEmpresa

            'dados do cliente ou sacado
            objBoleto.RazaoSocialDoCliente = p_objBoleto.RazaoSocialDoCliente
            objBoleto.EnderecoDoCliente = p_objBoleto.EnderecoDoCliente
            objBoleto.NumeroDoCliente = p_objBoleto.NumeroDoCliente
            objBoleto.CEPDoCliente = p_objBoleto.CEPDoCliente
            objBoleto.BairroDoCliente = p_objBoleto.BairroDoCliente
            objBoleto.CidadeDoCliente = p_objBoleto.CidadeDoCliente
            objBoleto.UFDoCliente = p_objBoleto.UFDoCliente
            objBoleto.CPFDoCliente = p_objBoleto.CPFCNPJ

            Return objBoleto
        Catch ex As Exception
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Função responsável por calular o dígito verificador do nosso número.
    ''' </summary>
    ''' <param name="carteira">Código da carteira de cobrança. 17, 21 etc.</param>
    ''' <param name="nossoNumero">Número base do nosso número.</param>
    ''' <returns>Retornar o dígito verificador do nosso número.</returns>
    ''' <remarks></remarks>
    Private Function fnDigitoVerificadorNossoNumero(carteira As Integer, nossoNumero As Long) As String
        Dim strNossoNumero As String = ""
        Try
            ' The input is the carteira as 2 digits followed by the nosso número padded to at
            ' least 11 digits, e.g. carteira 17 and nosso número 42 give "1700000000042".
            ' Longer numbers are not cut, so a 17-digit one yields 19 digits.
            strNossoNumero &= clsCalculos.Calcula_MOD11_Base7(Format(carteira, "00") & Format(nossoNumero, "00000000000"))
            Return strNossoNumero
        Catch ex As Exception
            Throw
        End Try
    End Function

    Private Function fnCarregaInstrucoes(p_objBoleto As clsBoletoImp, p_strMensagem As String) As clsBoletoImp
        Try

            ' At least four ';'-separated parts are needed; parts after the fourth are
            ' ignored.
            p_objBoleto.Instrucao01 = CType(p_strMensagem.Split(";")(0), String)
            p_objBoleto.Instrucao02 = CType(p_strMensagem.Split(";")(1), String)
            p_objBoleto.Instrucao03 = CType(p_strMensagem.Split(";")(2), String)
            p_objBoleto.Instrucao04 = CType(p_strMensagem.Split(";")(3), String)

        Catch ex As IndexOutOfRangeException
            ' With fewer than four parts, the parts present fill the first lines and the other
            ' lines are cleared. A Nothing message is not caught here.
            Dim strPartes() As String = p_strMensagem.Split(";")
            p_objBoleto.Instrucao01 = strPartes(0)
            p_objBoleto.Instrucao02 = If(strPartes.Length > 1, strPartes(1), "")
            p_objBoleto.Instrucao03 = If(strPartes.Length > 2, strPartes(2), "")
            p_objBoleto.Instrucao04 = ""
        End Try

        Return p_objBoleto
    End Function

    ''' <summary>
    ''' Função responsável por validar se o arquivo é de retorno e se é do Banco Do Brasil selecionado.
    ''' </summary>
    ''' <param name="p_strLinha"></param>
    Private Sub sbValidarArquivo(p_strLinha As String)
        ' The first line must start with "02RETORNO" and carry "001" at index 76–78. A line
        ' too short for either slice throws ArgumentOutOfRangeException instead of these
        ' messages.
        Try
            'Validar o identificador do arquivo de retorno.
            If p_strLinha.Substring(0, 9) <> "02RETORNO" Then
                Throw New Exception("O arquivo selecionado não é de retorno.")
            End If

            'Validar o Banco (001 - Banco do Brasil).
            If p_strLinha.Substring(76, 3) <> "001" Then
                Throw New Exception("O arquivo de retorno não é do Banco do Brasil(001).")
            End If
        Catch ex As Exception
            Throw
        End Try
    End Sub

    ''' <summary>
    ''' Função responsável por identificar se a linha do arquivo é uma linha de detalhe.
    ''' </summary>
    ''' <param name="p_strLinha"></param>
    ''' <returns></returns>
    Private Function fnMontaDetalhe(p_strLinha As String) As clsDadosRetorno
        Try
            Dim objDetalhe As clsDadosRetorno = Nothing

            ' Lines of any other length are skipped without error.
            If p_strLinha.Length = 400 Then
                'Validador de Detalhe. A linha de detalhe começa com o caracter 7.
                If p_strLinha.Substring(0, 1) = "7" Then
                    ' Offsets are 0-based. The payment date at index 110–115 is read as ddMMyy
                    ' and rebuilt as "20" + yy + MM + dd, so years are always taken as 20yy.
                    ' Valor and ValorPago come in cents.
                    objDetalhe = New clsDadosRetorno With {.Carteira = p_strLinha.Substring(106, 2),
                                                      .Agencia = p_strLinha.Substring(17, 4),
                                                      .Conta = p_strLinha.Substring(22, 8),
                                                      .NossoNumero = p_strLinha.Substring(63, 17),
                                                      .Valor = CDbl(p_strLinha.Substring(153, 12)) / 100,
                                                      .ValorPago = CDbl(p_strLinha.Substring(254, 12)) / 100,
                                                      .DataPagamento = fnFormatarData("20" & p_strLinha.Substring(114, 2) & p_strLinha.Substring(112, 2) & p_strLinha.Substring(110, 2)),
                                                      .CodigoOcorrencia = p_strLinha.Substring(108, 2),
                                                      .MotivoOcorrencia = fnIdentificaMotivos(p_strLinha.Substring(108, 2), p_strLinha.Substring(11, 10))}
                End If
            End If

            Return objDetalhe
        Catch ex As Exception
            Throw
        End Try
    End Function

    Private Function fnIdentificaMotivos(p_strCodOcorrencia As String, p_strCodigosTexto As String) As String
        Dim arrCodigosDeMotivos As New List(Of String)
        Dim blnInserir As Boolean
        Try
            arrCodigosDeMotivos.Add(p_strCodigosTexto.Substring(0, 2))
            For intCont As Integer = 2 To 8 Step 2
                blnInserir = True
                For Each objItem As String In arrCodigosDeMotivos
                    If objItem = p_strCodigosTexto.Substring(intCont, 2) Then
                        blnInserir = False
                    End If
                Next

                If blnInserir = True Then
                    arrCodigosDeMotivos.Add(p_strCodigosTexto.Substring(intCont, 2))
                End If
            Next

            Dim objTexto As New StringBuilder
            objTexto.Append(clsMotivoBancoDoBrasil.fnBuscarDescricao(p_strCodOcorrencia))

            Return objTexto.ToString()
        Catch ex As Exception
            Throw
        End Try
    End Function
End Class
