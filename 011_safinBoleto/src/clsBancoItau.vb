Imports sa_glo_FuncoesGlobais

Public Class clsBancoItau
    Implements IBanco


    ''' <summary>
    ''' Each duplicate goes through the whole chain before the next one starts, so a failure partway
    ''' leaves earlier slips saved and printed. Formatting must come before fnGerarLinhaDigitavel
    ''' and fnGerarCodigoBarras because both take fixed Substring positions and assume an 8-digit
    ''' NossoNumero and a 4-digit agency.
    ''' </summary>
    Public Function fnGerarBoleto(p_strCaminho As String, p_objBanco As clsDadosBanco, p_objDados As List(Of clsDuplicata), p_blnSalvarEmPdf As Boolean, p_objNegocio As negFinBoleto) As String Implements IBanco.fnGerarBoleto

        Try
            'Declaração de variável
            Dim strErro As String = ""
            Dim objBoleto As clsDadosBoleto
            Dim objBoletoImp As clsBoletoImp
            Dim objExtratoDuplicata As clsExtratoDuplicata
            ' Keeps the slip's own number before fnFormatarDados pads it, so the printed object
            ' can also carry the unpadded value.
            Dim strNossoNumero As String
            Dim objBoletoBanco As basBoleto

            ' p_objBanco is shared across iterations, so a number drawn for one slip moves the
            ' counter for all later slips in the same call.
            For Each itemDuplicata In p_objDados

                'Colentando os dados p/ o boleto
                objBoleto = p_objNegocio.fnColetarDadosBoleto(p_objBanco, itemDuplicata)


                'Declarando caminho p/ salvar arquivo de impressão
                If Not p_strCaminho.EndsWith("\") Then
                    ' After the first pass the path already ends in "\", so later iterations leave
                    ' it as it is; the file name appended below depends on this separator.
                    p_strCaminho = p_strCaminho & "\"
                End If

                'Nome do arquivo
                Dim fileName As String = p_strCaminho & objBoleto.NumeroDuplicata & "_" & String.Join("_", objBoleto.RazaoSocialDoCliente.Split(IO.Path.GetInvalidFileNameChars())) & "_" & Now.ToString("yyyyMMddHHmmss") & ".pdf"

                'Gerando nosso número
                If objBoleto.NossoNumero.Trim = "" Then
                    ' Only a slip with a blank number takes a new one. With the counter at 41, two
                    ' blank slips in a row get 42 and 43, and slips that already have a number
                    ' leave the counter unchanged.
                    p_objBanco.NossoNumero = p_objBanco.NossoNumero + 1
                    objBoleto.NossoNumero = p_objBanco.NossoNumero
                End If
                ' Captured before objBoleto is replaced by the padded copy on the next step, so
                ' "123" is kept here, not "00000123".
                strNossoNumero = objBoleto.NossoNumero


                'Formatando os dados
                objBoleto = fnFormatarDados(objBoleto)


                'Gerando linha digitável
                objBoleto.LinhaDigitavel = fnGerarLinhaDigitavel(objBoleto)

                'Gerando código de barras
                objBoleto.CodigoDeBarras = fnGerarCodigoBarras(objBoleto)

                'Montando o objeto de boleto impresso
                objBoletoImp = fnMontaBoleto(p_objBanco, objBoleto)
                ' The other fields were copied by fnMontaBoleto; this one is set afterwards
                ' because fnMontaBoleto only sees the padded data.
                objBoletoImp.NossoNumeroNaoFormatado = strNossoNumero

                'Salvando o histórico
                objBoletoBanco = New basBoleto With {
                    .Empresa = objBoletoImp.Empresa,
                    .Codbco = objBoletoImp.CodigoDoBanco,
                    .Codage = objBoletoImp.Agencia,
                    .Codcta = objBoletoImp.CodigoDaConta,
                    .Tpcodigo = objBoletoImp.TipoCodigo,
                    .Numdup = objBoletoImp.NumeroDuplicata,
                    .Dtemiss = objBoletoImp.DataEmissao,
                    .Dtvenc = objBoletoImp.DataVencimento,
                    .Valor = itemDuplicata.ValorDaDuplicata,
                    .Valorliquido = itemDuplicata.ValorLiquido,
                    .Sitboleto = objBoletoImp.SituacaoDoBoleto,
                    .Usuario = Configuracao.Config.Usuario,
                    .Dtimpressao = objBoletoImp.DataImpressao,
                    .Hrimpressao = objBoletoImp.HoraImpressao,
                    .Nossonum = objBoleto.NossoNumero,
                    .Linhadig = objBoletoImp.LinhaDigitavel,
                    .Codbarra = objBoletoImp.CodigoDeBarra
                }
                ' The history row takes the amounts from the duplicate itself and the number from
                ' the padded slip data, not from the printed "14...-d" form built in
                ' fnMontaBoleto.
                p_objNegocio.sbSalvarBoleto(objBoletoBanco)

                'Atualizando nosso numero
                p_objNegocio.sbAtualizaNossoNumero(p_objBanco)

                'Salvando o extrato
                objExtratoDuplicata = New clsExtratoDuplicata(itemDuplicata, objBoletoImp)
                ' The counter is persisted on every pass, even when this slip already had a number
                ' and the value did not change. The statement entry is saved before printing, so a
                ' print failure still leaves it recorded.
                p_objNegocio.sbSalvarExtratoDaDuplicata(objExtratoDuplicata)

                'Imprimindo
                p_objNegocio.sbImprimir(itemDuplicata.CodigoDoCliente, objBoletoImp, fileName, p_blnSalvarEmPdf)

            Next

            ' Errors are not collected in strErro; any failure leaves the method by the rethrow
            ' below.
            Return strErro

        Catch ex As Exception
            Throw
        End Try
    End Function

    ''' <summary>
    ''' The returned list is not written anywhere here; it goes back to the caller. The text file is
    ''' written only after the list has been built, so a failing sequence lookup stops the run
    ''' before any file is created.
    ''' </summary>
    Public Function fnGerarRemessa(p_strCaminho As String, p_objBanco As clsDadosBanco, p_objDados As List(Of clsDadosBoleto), p_objNegocio As negFinBoleto) As List(Of basRemessa) Implements IBanco.fnGerarRemessa
        Try
            'Declaração de variáveis
            Dim intLinha As Integer = 0
            Dim objArquivo As IO.StreamWriter
            ' These rows are built before the file is opened. ToList runs the query at once, with
            ' one fnBuscarSequencialDoExtrato call per slip. Every row gets the batch in p_objBanco.Lote,
            ' which the caller has already raised, and Now is read separately for each row.
            Dim lstRemessa As List(Of basRemessa)

            'Montando remessa no banco de dados
            lstRemessa = (From Boleto In p_objDados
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
                              .Tiporemessa = "I",
                              .Situacaorecebimento = "E",
                              .Ocorrenciaretorno = "",
                              .Usuario = Configuracao.Config.Usuario
                          }).ToList


            'Criando arquivo de texto de remessa
            intLinha = 0
            ' False overwrites any existing file at p_strCaminho. Encoding.Default is the system's
            ' ANSI code page, so each accented letter is written as a single byte.
            objArquivo = New IO.StreamWriter(p_strCaminho, False, System.Text.Encoding.Default)

            Try
                'Gerando linha de Header
                intLinha = fnEscreverHeader(p_objBanco, intLinha, objArquivo)

                'Gerando linha de Detalhe
                intLinha = fnEscreverDetalhes(p_objBanco, p_objDados, intLinha, objArquivo)

                'Gerando linha de Trailer
                intLinha = fnEscreverTrailer(intLinha, objArquivo)

            Finally
                ' Runs even when a line-length check throws. The lines written up to that point,
                ' including the bad one, stay in the file, and the exception still propagates.
                objArquivo.Close()
                objArquivo.Dispose()
            End Try
            objArquivo = Nothing

            Return lstRemessa

        Catch ex As Exception
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Reads the whole file into memory first, so the header check and the record loop both work on
    ''' the full line list.
    ''' </summary>
    Public Function fnTratarRetorno(p_strCaminho As String, p_objBanco As clsDadosBanco, p_objNegocio As negFinBoleto) As List(Of clsDadosRetorno) Implements IBanco.fnTratarRetorno
        Try
            'Declaração de variáveis
            Dim objArquivo As IO.StreamReader
            Dim lstLinhas As List(Of String)
            Dim lstRetorno As List(Of clsDadosRetorno)
            Dim objRetorno As clsDadosRetorno

            lstRetorno = New List(Of clsDadosRetorno)
            lstLinhas = New List(Of String)

            'Abrindo arquivo e lendo linhas
            objArquivo = New IO.StreamReader(p_strCaminho)
            ' ReadLine strips the line breaks, so the 400-character test in fnMontaDetalhe
            ' measures the record alone.
            While Not objArquivo.EndOfStream
                lstLinhas.Add(objArquivo.ReadLine())
            End While
            objArquivo.Close()
            objArquivo.Dispose()
            objArquivo = Nothing

            'Validando arquivo
            sbValidarArquivo(lstLinhas.First)

            'Montando detale
            For Each linha As String In lstLinhas

                ' The header line also passes through here, but fnMontaDetalhe returns Nothing for
                ' it because it does not start with "1". An empty file fails earlier, at
                ' lstLinhas.First, before this loop runs.
                objRetorno = fnMontaDetalhe(linha)

                'Add na lista apenas quando retornar um registro válido
                If Not objRetorno Is Nothing Then
                    lstRetorno.Add(objRetorno)
                End If
            Next

            Return lstRetorno

        Catch ex As Exception
            Throw
        End Try
    End Function

    ''' <summary>
    ''' strCodigo is the bank's check digit over agency, account, wallet and NossoNumero (4+5+3+8 =
    ''' 20 digits once padded). The general check digit is computed over the same sequence as the
    ''' result, minus its own slot, and is then placed right after Banco and Moeda.
    ''' </summary>
    Public Function fnGerarCodigoBarras(p_objDados As clsDadosBoleto) As String Implements IBanco.fnGerarCodigoBarras
        Try
            'Declaração de variáveis
            Dim objDados As clsDadosBoleto
            Dim strCodigo As String
            Dim strCodigoCompleto As String

            ' No formatting is applied here, so the padded copy from fnFormatarDados must be
            ' passed in, or the field widths will be wrong.
            objDados = p_objDados

            'MOD10
            strCodigo = Globais.fnCalculaMOD10(objDados.Agencia.Trim + objDados.Conta.Trim + objDados.Carteira.Trim + objDados.NossoNumero.Trim)


            'MOD11
            strCodigoCompleto = Globais.fnCalculaMOD11Bradesco(objDados.Banco.Trim + objDados.Moeda.Trim + objDados.FatorVencimento.Trim + objDados.ValorDocumento.Trim + objDados.Carteira.Trim + objDados.NossoNumero.Trim + strCodigo.Trim + objDados.Agencia.Trim + objDados.Conta.Trim + objDados.DigitoConta.Trim + "000")

            ' The trailing "000" fills the free field's end. The same concatenation, without
            ' strCodigoCompleto, is what was checked on the previous step, so the two lines must
            ' be changed together.
            Return objDados.Banco.Trim + objDados.Moeda.Trim + strCodigoCompleto.Trim + objDados.FatorVencimento.Trim + objDados.ValorDocumento.Trim + objDados.Carteira.Trim + objDados.NossoNumero.Trim + strCodigo.Trim + objDados.Agencia.Trim + objDados.Conta.Trim + objDados.DigitoConta.Trim + "000"

        Catch ex As Exception
            Throw New Exception("Erro no cáculo do código de barras. " & ex.Message)
        End Try
    End Function

    ''' <summary>
    ''' Builds five fields from the padded slip data. Fields 1 to 3 each end with a MOD10 digit over
    ''' that field. Field 4 repeats the barcode's general check digit, and field 5 is the due-date
    ''' factor followed by the value.
    ''' </summary>
    Public Function fnGerarLinhaDigitavel(p_objDados As clsDadosBoleto) As String Implements IBanco.fnGerarLinhaDigitavel
        Try
            'Declaração de variáveis
            Dim objDados As clsDadosBoleto
            Dim strCodigo As String
            Dim strDigitoNossoNumero As String
            Dim strDigitoVerifical As String
            Dim strLinhaDigitavel As String = ""


            objDados = p_objDados

            'Campo 1
            strCodigo = objDados.Banco + objDados.Moeda.Trim + objDados.Carteira.Trim + objDados.NossoNumero.Trim.Substring(0, 2)
            ' Uses the first 2 of the 8 NossoNumero digits; Banco is not trimmed here, unlike
            ' everywhere else.
            strLinhaDigitavel = strCodigo + Globais.fnCalculaMOD10(strCodigo)


            'Campo 2
            strDigitoNossoNumero = Globais.fnCalculaMOD10(objDados.Agencia.Trim + objDados.Conta.Trim + objDados.Carteira.Trim + objDados.NossoNumero.Trim)
            ' The remaining 6 NossoNumero digits (positions 2 to 7), then the agency/account DAC,
            ' then the first 3 agency digits. Substring throws if NossoNumero has fewer than 8
            ' characters or the agency fewer than 3.
            strCodigo = objDados.NossoNumero.Substring(2, 6) + strDigitoNossoNumero + objDados.Agencia.Substring(0, 3)
            strLinhaDigitavel += strCodigo + Globais.fnCalculaMOD10(strCodigo)


            'Campo 3
            strCodigo = objDados.Agencia.Trim.Substring(3, 1) + objDados.Conta.Trim + objDados.DigitoConta.Trim + "000"
            ' The 4th agency digit, the 5-digit account, its digit and "000", so Substring(3, 1)
            ' needs a 4-character agency.
            strLinhaDigitavel += strCodigo + Globais.fnCalculaMOD10(strCodigo)


            'Campo 4 - MOD11
            strDigitoVerifical = Globais.fnCalculaMOD11Bradesco(objDados.Banco.Trim + objDados.Moeda.Trim + objDados.FatorVencimento.Trim + objDados.ValorDocumento.Trim + objDados.Carteira.Trim + objDados.NossoNumero.Trim + strDigitoNossoNumero.Trim + objDados.Agencia.Trim + objDados.Conta.Trim + objDados.DigitoConta.Trim + "000")
            ' Same input string as the general check digit in fnGerarCodigoBarras, so the digit
            ' shown here matches the one in the barcode.
            strLinhaDigitavel += strDigitoVerifical

            'Campo 5
            strCodigo = objDados.FatorVencimento + objDados.ValorDocumento
            strLinhaDigitavel += strCodigo

            Return strLinhaDigitavel

        Catch ex As Exception
            Throw New Exception("Erro no cáculo da linha digitável. " & ex.Message)
        End Try

    End Function

    ''' <summary>
    ''' Copies bank and slip data into the printable object and builds the display forms of the
    ''' beneficiary code, the NossoNumero, the wallet and the CNPJ. Both dates go through CDate, so
    ''' they must parse under the current culture.
    ''' </summary>
    Public Function fnMontaBoleto(p_objBanco As clsDadosBanco, p_objBoleto As clsDadosBoleto) As clsBoletoImp
        Try
            Dim objBoleto As New clsBoletoImp
            objBoleto.Empresa = p_objBanco.Empresa
            objBoleto.CodigoDoBanco = p_objBanco.Codigo
            objBoleto.Agencia = p_objBanco.Agencia
            objBoleto.DigitoAgencia = p_objBanco.DigitoAgencia
            objBoleto.EspecieDocumento = p_objBanco.EspecieDocumento
            objBoleto = fnCarregaInstrucoes(objBoleto, p_objBanco.Mensagem)
            objBoleto.CodigoDaConta = p_objBanco.Conta
            objBoleto.DigitoDaConta = p_objBanco.DigitoConta
            objBoleto.TipoCodigo = p_objBoleto.TipoCodigo
            objBoleto.NumeroDuplicata = p_objBoleto.NumeroDuplicata
            objBoleto.DataEmissao = Globais.fnConverterData(CDate(p_objBoleto.DataEmissao))
            objBoleto.DataVencimento = Globais.fnConverterData(CDate(p_objBoleto.DataVencimento))
            objBoleto.Valor = p_objBoleto.Valor
            objBoleto.ValorLiquido = p_objBoleto.ValorLiquido
            objBoleto.SituacaoDoBoleto = "E"
            objBoleto.DataImpressao = Globais.fnConverterData(Now)
            objBoleto.HoraImpressao = Globais.fnConverterHora(Now)

            ' Shown as agency "/" remittance user code "-" a MOD11 digit over that code alone.
            objBoleto.DigitoVerificador = p_objBanco.Agencia & "/" & p_objBanco.CodigoUsuarioRemessa & "-" & clsCalculos.Calcula_MOD11(p_objBanco.CodigoUsuarioRemessa)
            ' The padded number is widened to 15 digits and prefixed with "14": "00000123" becomes
            ' "14000000000000123" followed by "-" and a MOD11 digit over "00000123".
            objBoleto.NossoNumero = "14" & Right(StrDup(15, "0") & p_objBoleto.NossoNumero, 15) & "-" & clsCalculos.Calcula_MOD11(p_objBoleto.NossoNumero)

            objBoleto.LinhaDigitavel = p_objBoleto.LinhaDigitavel
            objBoleto.CodigoDeBarra = p_objBoleto.CodigoDeBarras

            ' CInt then "00" gives at least two digits: "9" prints as "09", and "109" stays "109".
            ' A non-numeric wallet throws here.
            objBoleto.CodigioCarteira = Format(CInt(p_objBanco.Carteira), "00")
            objBoleto.EnderecoBeneficiario = p_objBanco.EnderecoDaEmpresa
            ' Long.Parse needs digits only, so a CNPJ already stored with dots, a slash or a dash
            ' throws. The 14 digits are then laid out as 00.000.000/0000-00.
            objBoleto.CnpjBeneficiario = String.Format("{0:00\.000\.000/0000-00}", Long.Parse(p_objBanco.CnpjDaEmpresa))
            objBoleto.RazaoSocialBeneficiario = p_objBanco.RazaoSocialDaEmpresa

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
    ''' Splits p_strMensagem on ";" into four instructions, and segments past the fourth are
    ''' dropped. With fewer than four segments the index throws, and the segments present fill the
    ''' first lines: "A;B" gives Instrucao01 = "A", Instrucao02 = "B" and the rest blank. A Nothing
    ''' message is not caught here.
    ''' </summary>
    Private Function fnCarregaInstrucoes(ByVal p_objBoleto As clsBoletoImp, p_strMensagem As String) As clsBoletoImp
        Try
            p_objBoleto.Instrucao01 = p_strMensagem.Split(";")(0)
            p_objBoleto.Instrucao02 = p_strMensagem.Split(";")(1)
            p_objBoleto.Instrucao03 = p_strMensagem.Split(";")(2)
            p_objBoleto.Instrucao04 = p_strMensagem.Split(";")(3)

        Catch ex As System.IndexOutOfRangeException
            Dim strPartes() As String = p_strMensagem.Split(";")
            p_objBoleto.Instrucao01 = strPartes(0)
            p_objBoleto.Instrucao02 = If(strPartes.Length > 1, strPartes(1), "")
            p_objBoleto.Instrucao03 = If(strPartes.Length > 2, strPartes(2), "")
            p_objBoleto.Instrucao04 = ""
        End Try

        Return p_objBoleto
    End Function

    ''' <summary>
    ''' Works on p_objDados.Clone and returns that object, which the caller puts in place of its
    ''' own. Right keeps the rightmost characters, so each field is zero-padded on the left, and a
    ''' value that is too long loses its leading characters: agency "12345" becomes "2345".
    ''' </summary>
    Public Function fnFormatarDados(p_objDados As clsDadosBoleto) As clsDadosBoleto Implements IBanco.fnFormatarDados
        Try
            Dim objDado As clsDadosBoleto

            objDado = p_objDados.Clone

            objDado.Agencia = Right("0000" & objDado.Agencia.Trim, 4)
            objDado.Carteira = Right("000" & objDado.Carteira.Trim, 3)
            objDado.Conta = Right("00000" & objDado.Conta.Trim, 5)
            ' Keeps only the first character, and a blank digit becomes "0".
            objDado.DigitoConta = Left(objDado.DigitoConta.Trim & "0", 1)

            objDado.NossoNumero = Right("00000000" & objDado.NossoNumero.Trim, 8)
            ' Separators are stripped, not parsed: "1.234,56" becomes "123456", then "0000123456".
            ' The value must therefore already carry exactly two decimal places, or the cents
            ' shift.
            objDado.ValorDocumento = Right("0000000000" & objDado.ValorDocumento.Trim.Replace(",", "").Replace(".", ""), 10)

            Return objDado

        Catch ex As Exception
            Throw
        End Try
    End Function

    Private Function fnEscreverHeader(p_objBanco As clsDadosBanco, p_intLinhas As Integer, p_objArquivo As IO.StreamWriter) As Integer
        Try
            'Declaração de variáveis
            Dim intLinhas As Integer
            Dim strLinha As System.Text.StringBuilder

            intLinhas = p_intLinhas

            'Criando linha
            strLinha = New System.Text.StringBuilder

            'Montando linha header
            strLinha.Clear()
            strLinha.Append("0")
            strLinha.Append("1")
            strLinha.Append("REMESSA")
            strLinha.Append("01")
            strLinha.Append("COBRANCA       ")
            strLinha.Append(Right("0000" & p_objBanco.Agencia.Trim, 4))
            strLinha.Append("00")
            strLinha.Append(Right("00000" & p_objBanco.Conta.Trim, 5))
            ' Right of one character keeps the last character of the digit, and a blank digit
            ' gives "0".
            strLinha.Append(Right("0" & p_objBanco.DigitoConta.Trim, 1))
            strLinha.Append(StrDup(8, " "))
            strLinha.Append(Left(p_objBanco.RazaoSocialDaEmpresa.Trim.PadRight(30), 30))
            strLinha.Append("341")
            strLinha.Append("BANCO ITAU SA  ")
            strLinha.Append(Format(Now, "ddMMyy"))
            strLinha.Append(StrDup(294, " "))
            intLinhas += 1
            strLinha.Append(Format(intLinhas, "000000"))
            p_objArquivo.WriteLine(strLinha.ToString)

            ' The check runs after WriteLine, so a wrong-length line is already in the file when
            ' this throws.
            If strLinha.Length <> 400 Then
                Throw New Exception("Linha Header (" & intLinhas & ") inválida, montada com " & strLinha.Length & " caracteres.")
            End If

            Return intLinhas

        Catch ex As Exception
            Throw
        End Try
    End Function

    Private Function fnEscreverDetalhes(p_objBanco As clsDadosBanco, p_objDados As List(Of clsDadosBoleto), p_intLinhas As Integer, p_objArquivo As IO.StreamWriter) As Integer
        Try
            'Declaração de variáveis
            Dim intLinhas As Integer
            Dim strLinha As System.Text.StringBuilder

            intLinhas = p_intLinhas

            'Criando linha
            strLinha = New System.Text.StringBuilder

            'Iniciando um laço de repetição para montar os detalhes
            For Each Boleto As clsDadosBoleto In p_objDados

                'Montando linhas do detalhe
                strLinha.Clear()
                strLinha.Append("1")
                strLinha.Append("02")
                ' The fixed parts of this detail line total 378 characters. The company's CNPJ here
                ' and CEPDoCliente below are appended without padding, so together they must add
                ' exactly 22 characters (14 + 8) to pass the 400 check.
                strLinha.Append(p_objBanco.CnpjDaEmpresa)
                strLinha.Append(Right("0000" & p_objBanco.Agencia.Trim, 4))
                strLinha.Append("00")
                strLinha.Append(Right("00000" & p_objBanco.Conta.Trim, 5))
                strLinha.Append(Right("0" & p_objBanco.DigitoConta.Trim, 1))
                strLinha.Append(StrDup(4, " "))
                strLinha.Append("0000")
                ' Left-padded with zeros to 25 characters. A longer duplicate number keeps only
                ' its rightmost 25.
                strLinha.Append(Right("0000000000000000000000000" & Boleto.NumeroDuplicata, 25))
                ' Here NossoNumero comes from the raw slip list, not the padded copy, so it is
                ' parsed with CLng and zero-filled: "123" becomes "00000123". A non-numeric or
                ' blank value throws.
                strLinha.Append(Format(CLng(Boleto.NossoNumero), "00000000"))
                strLinha.Append("0000000000000")
                strLinha.Append(Right("000" & p_objBanco.Carteira, 3))
                strLinha.Append(StrDup(21, " "))
                strLinha.Append(" ")
                strLinha.Append("01")
                strLinha.Append(Right("0000000000" & Boleto.NumeroNotaFiscal, 10))
                strLinha.Append(Format(CDate(Boleto.DataVencimento), "ddMMyy"))
                ' The amount goes to cents in 13 digits: "150,50" under a comma-decimal culture
                ' gives 15050, written as "0000000015050". CDbl follows the current culture.
                strLinha.Append(Format(CDbl(Boleto.ValorLiquido) * 100, "0000000000000"))
                strLinha.Append("341")
                strLinha.Append("00000")
                strLinha.Append("01")
                strLinha.Append("N")
                strLinha.Append(Format(CDate(Boleto.DataEmissao), "ddMMyy"))
                strLinha.Append("39")
                strLinha.Append("  ")
                strLinha.Append(StrDup(13, "0"))
                strLinha.Append(StrDup(6, "0"))
                strLinha.Append(StrDup(13, "0"))
                strLinha.Append(StrDup(13, "0"))
                strLinha.Append(StrDup(13, "0"))
                ' Only "F" yields "01". Any other value, including blank, is written as "02".
                If Boleto.TipoPessoa = "F" Then
                    strLinha.Append("01")
                Else
                    strLinha.Append("02")
                End If

                strLinha.Append(Right(StrDup(14, "0") & Boleto.CPFCNPJ, 14))
                ' Appending the blanks and then taking Substring pads short text and cuts long
                ' text to exactly 30 characters. The same pattern is used for the address, number,
                ' district, city and state fields below.
                strLinha.Append((Boleto.RazaoSocialDoCliente & StrDup(30, " ")).Substring(0, 30))
                strLinha.Append(StrDup(10, " "))
                strLinha.Append((Boleto.EnderecoDoCliente & StrDup(32, " ")).Substring(0, 32))
                strLinha.Append((Boleto.NumeroDoCliente & StrDup(8, " ")).Substring(0, 8))
                strLinha.Append((Boleto.BairroDoCliente & StrDup(12, " ")).Substring(0, 12))
                strLinha.Append(Boleto.CEPDoCliente)
                strLinha.Append((Boleto.CidadeDoCliente & StrDup(15, " ")).Substring(0, 15))
                strLinha.Append((Boleto.UFDoCliente & StrDup(2, " ")).Substring(0, 2))
                strLinha.Append(StrDup(30, " "))
                strLinha.Append(StrDup(4, " "))
                ' The generation date is read from Now for each line, so lines written across
                ' midnight can carry different dates.
                strLinha.Append(Format(Now, "ddMMyy"))
                strLinha.Append("00")
                strLinha.Append(" ")
                ' The counter is incremented before it is written, so the sequence is continuous
                ' with the header's number.
                intLinhas += 1
                strLinha.Append(Format(intLinhas, "000000"))
                p_objArquivo.WriteLine(strLinha.ToString)

                If strLinha.Length <> 400 Then
                    Throw New Exception("Linha Detalhe (" & intLinhas & ") inválida, montada com " & strLinha.Length & " caracteres.")
                End If

            Next

            Return intLinhas

        Catch ex As Exception
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Writes "9", 393 blanks and the sequence number n+2, for 400 characters.
    ''' </summary>
    Private Function fnEscreverTrailer(p_intLinhas As Integer, p_objArquivo As IO.StreamWriter) As Integer
        Try
            'Declaração de variáveis
            Dim intLinhas As Integer
            Dim strLinha As System.Text.StringBuilder

            intLinhas = p_intLinhas

            'Criando linha
            strLinha = New System.Text.StringBuilder

            'Montando linha trailer
            strLinha.Clear()
            strLinha.Append("9")
            strLinha.Append(StrDup(393, " "))
            intLinhas += 1
            strLinha.Append(Format(intLinhas, "000000"))
            ' Write rather than WriteLine, so the file ends without a line break after the
            ' trailer.
            p_objArquivo.Write(strLinha.ToString)

            If strLinha.Length <> 400 Then
                Throw New Exception("Linha Trailer (" & intLinhas & ") inválida, montada com " & strLinha.Length & " caracteres.")
            End If

            Return intLinhas

        Catch ex As Exception
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Checks the header of a return file: record type "0" and operation "2" followed by "RETORNO"
    ''' in the first 9 characters, and the bank code in characters 77 to 79. A line shorter than 79
    ''' characters makes Substring throw.
    ''' </summary>
    Private Sub sbValidarArquivo(p_strLinha As String)
        Try
            If p_strLinha.Substring(0, 9) <> "02RETORNO" Then
                Throw New Exception("O arquivo selecionado não é de retorno.")
            End If

            ' Zero-based 76 covers the 77th to 79th characters of the header.
            If p_strLinha.Substring(76, 3) <> "341" Then
                Throw New Exception("O arquivo de retorno não é do Itaú(341).")
            End If

        Catch ex As Exception
            Throw
        End Try
    End Sub

    ''' <summary>
    ''' Returns Nothing for anything that is not a 400-character line starting with "1", so the
    ''' header, the trailer and malformed lines are skipped by the caller's Nothing test.
    ''' </summary>
    Private Function fnMontaDetalhe(p_strLinha As String) As clsDadosRetorno
        Try
            'Declaração de variáveis
            Dim objRetorno As clsDadosRetorno = Nothing

            'Só faz sentido montar detalhes
            If p_strLinha.Length = 400 AndAlso p_strLinha.Substring(0, 1) = "1" Then

                objRetorno = New clsDadosRetorno
                With objRetorno
                    .Carteira = p_strLinha.Substring(82, 3)
                    .Agencia = p_strLinha.Substring(17, 4)
                    .Conta = p_strLinha.Substring(23, 5)
                    .NossoNumero = p_strLinha.Substring(62, 8)
                    ' Both amounts are 13-digit cent counts: "0000000015050" gives 150.5. CDbl
                    ' follows the current culture.
                    .Valor = CDbl(p_strLinha.Substring(152, 13)) / 100
                    .ValorPago = CDbl(p_strLinha.Substring(253, 13)) / 100
                    ' The payment date arrives as ddMMyy and is rebuilt as dd/MM/20yy text, so
                    ' every year is placed in the 2000s.
                    .DataPagamento = p_strLinha.Substring(295, 2) & "/" & p_strLinha.Substring(297, 2) & "/20" & p_strLinha.Substring(299, 2)
                    .CodigoOcorrencia = p_strLinha.Substring(108, 2)
                    ' The 2-character occurrence code is kept as it stands and is also turned into
                    ' a description.
                    .MotivoOcorrencia = fnIdentificaMotivos(p_strLinha.Substring(108, 2), "")
                End With
            End If

            Return objRetorno

        Catch ex As Exception
            Throw
        End Try
    End Function


    ''' <summary>
    ''' The description comes from clsMotivoItau.fnBuscarDescricao, looked up by the occurrence
    ''' code.
    ''' </summary>
    Private Function fnIdentificaMotivos(p_strCodOcorrencia As String, p_strCodigosTexto As String) As String
        Try
            Return clsMotivoItau.fnBuscarDescricao(p_strCodOcorrencia)

        Catch ex As Exception
            Throw
        End Try
    End Function
End Class
