' Generates Bradesco bank slips, writes fixed-width 400-character remittance files and reads the
' bank's return files, all through the IBanco interface. For slips, fnGerarBoleto gets each
' duplicata's data from negFinBoleto, pads it with fnFormatarDados, derives the typeable line and
' bar code from the padded fields, and builds a print object with fnMontaBoleto before handing
' saving, statement and printing back to negFinBoleto. For remittance, fnGerarRemessa passes one
' running line counter through header, details and trailer so that each record ends with its
' sequence number. For return files, fnTratarRetorno checks the first line as a header and turns
' each 400-character detail line into a clsDadosRetorno. The only state carried between iterations
' is the NossoNumero counter on the clsDadosBanco passed in.
Imports System.IO
Imports sa_glo_FuncoesGlobais.Globais
Imports System.Text
Imports sa_glo_Componentes
Imports sa_glo_ImpressaoServer
Imports Configuracao

Public Class clsBancoBradesco
    Implements IBanco

#Region " Métodos "

#Region " fnGerarBoleto "

    ''' <summary>
    ''' Returns an empty string whatever the input, because _strRetorno is never reassigned. All
    ''' output goes through p_objNegocio's save, statement and print calls, made once per duplicata
    ''' and in that order.
    ''' </summary>
    Function fnGerarBoleto(p_strCaminho As String, p_objBanco As clsDadosBanco, p_objDados As List(Of clsDuplicata), p_blnSalvarEmPdf As Boolean, p_objNegocio As negFinBoleto) As String Implements IBanco.fnGerarBoleto
        Try
            Dim _strRetorno As String = ""
            Dim _objBoleto As clsDadosBoleto
            Dim _objBoletoImp As clsBoletoImp
            Dim _strNomeArquivo As String
            Dim _objExtrato As clsExtratoDuplicata
            Dim _strNossoNumero As String
            Dim _objBasBoleto As basBoleto

            For Each _itm As clsDuplicata In p_objDados

                _objBoleto = p_objNegocio.fnColetarDadosBoleto(p_objBanco, _itm)

                ' Makes sure the folder ends with a backslash so the file name is appended inside
                ' it rather than to the folder name.
                If Not p_strCaminho.EndsWith("\") Then p_strCaminho += "\"
                ' File name is duplicata number, client name and a timestamp to the second.
                ' Splitting the client name on characters that are invalid in file names and
                ' joining with "_" replaces each one, so "A/B" becomes "A_B".
                _strNomeArquivo = p_strCaminho & _objBoleto.NumeroDuplicata & "_" & String.Join("_", _objBoleto.RazaoSocialDoCliente.Split(Path.GetInvalidFileNameChars())) & "_" & Now.ToString("yyyyMMddHHmmss") & ".pdf"

                ' A duplicata with no nosso número takes the next value of the bank's counter.
                ' Because the same p_objBanco is used on every pass, two such duplicatas in one
                ' call get consecutive numbers, for example 41 and 42 after 40.
                If _objBoleto.NossoNumero.Trim = "" Then
                    p_objBanco.NossoNumero = CDbl(p_objBanco.NossoNumero) + 1
                    _objBoleto.NossoNumero = p_objBanco.NossoNumero
                End If

                ' The raw number is kept here because fnFormatarDados below pads it to 11 digits,
                ' and the print object needs the unpadded value as well.
                _strNossoNumero = _objBoleto.NossoNumero

                ' fnFormatarDados works on a clone, so the padded fields exist only in this
                ' reassigned object; the typeable line and bar code are both derived from it, and
                ' the bar code function pads again, which leaves the values unchanged because each
                ' pad keeps only the rightmost digits.
                _objBoleto = fnFormatarDados(_objBoleto)
                _objBoleto.LinhaDigitavel = fnGerarLinhaDigitavel(_objBoleto)
                _objBoleto.CodigoDeBarras = fnGerarCodigoBarras(_objBoleto)
                _objBoletoImp = fnMontaBoleto(p_objBanco, _objBoleto)
                _objBoletoImp.NossoNumeroNaoFormatado = _strNossoNumero

                ' The record to persist takes its amounts from the duplicata itself, not from the
                ' slip whose ValorDocumento has had its separators removed.
                _objBasBoleto = New basBoleto() With {
                    .Empresa = _objBoletoImp.Empresa,
                    .Codbco = _objBoletoImp.CodigoDoBanco,
                    .Codage = _objBoletoImp.Agencia,
                    .Codcta = _objBoletoImp.CodigoDaConta,
                    .Tpcodigo = _objBoletoImp.TipoCodigo,
                    .Numdup = _objBoletoImp.NumeroDuplicata,
                    .Dtemiss = _objBoletoImp.DataEmissao,
                    .Dtvenc = _objBoletoImp.DataVencimento,
                    .Valor = _itm.ValorDaDuplicata,
                    .Valorliquido = _itm.ValorLiquido,
                    .Sitboleto = _objBoletoImp.SituacaoDoBoleto,
                    .Usuario = Config.Usuario,
                    .Dtimpressao = _objBoletoImp.DataImpressao,
                    .Hrimpressao = _objBoletoImp.HoraImpressao,
                    .Nossonum = _objBoletoImp.NossoNumero,
                    .Linhadig = _objBoletoImp.LinhaDigitavel,
                    .Codbarra = _objBoletoImp.CodigoDeBarra
                }

                p_objNegocio.sbSalvarBoleto(_objBasBoleto)
                ' Called on every iteration, including when the duplicata already had its own
                ' nosso número and the counter did not change.
                p_objNegocio.sbAtualizaNossoNumero(p_objBanco)

                _objExtrato = New clsExtratoDuplicata(_itm, _objBoletoImp)

                p_objNegocio.sbSalvarExtratoDaDuplicata(_objExtrato)

                p_objNegocio.sbImprimir(_itm.CodigoDoCliente, _objBoletoImp, _strNomeArquivo, p_blnSalvarEmPdf)

            Next

            Return _strRetorno
        Catch ex As Exception
            Throw
        End Try
    End Function

#End Region

#Region " fnGerarRemessa "

    ''' <summary>
    ''' The basRemessa list is filled completely by ToList before the file is opened, so
    ''' fnBuscarSequencialDoExtrato runs once per boleto up front. Dtgeracao and Hrgeracao read the
    ''' clock separately for each item, so records built across a second boundary can differ.
    ''' </summary>
    Public Function fnGerarRemessa(p_strCaminho As String, p_objBanco As clsDadosBanco, p_objDados As List(Of clsDadosBoleto), p_objNegocio As negFinBoleto) As List(Of basRemessa) Implements IBanco.fnGerarRemessa
        Try
            Dim _objDadosRemessa As List(Of basRemessa)
            _objDadosRemessa = (From Boleto In p_objDados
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
                                    .Usuario = Config.Usuario
                                }).ToList

            ' _Linhas is threaded through the three writers: each adds one per record and returns
            ' the new total. With two boletos the header is record 1, the details 2 and 3, and the
            ' trailer 4.
            Dim _Linhas As Integer = 0, _ArquivoRemessa As StreamWriter
            ' False overwrites any existing file at this path, and Encoding.Default writes in the
            ' system's ANSI code page, so accented names take one byte each.
            _ArquivoRemessa = New StreamWriter(p_strCaminho, False, Encoding.Default)

            Try
                _Linhas = fnEscreverHeader(p_objBanco, _Linhas, _ArquivoRemessa)
                _Linhas = fnEscreverDetalhes(p_objBanco, p_objDados, _Linhas, _ArquivoRemessa)
                _Linhas = fnEscreverTrailer(_Linhas, _ArquivoRemessa)
            Finally
                ' The Finally closes the writer even when a record fails its length check, so
                ' everything written before the failure stays in the file.
                _ArquivoRemessa.Close()
                _ArquivoRemessa.Dispose()
            End Try
            _ArquivoRemessa = Nothing

            Return _objDadosRemessa
        Catch ex As Exception
            Throw
        End Try
    End Function

#End Region

#Region " fnTratarRetorno "

    Function fnTratarRetorno(p_strCaminho As String, p_objBanco As clsDadosBanco, p_objNegocio As negFinBoleto) As List(Of clsDadosRetorno) Implements IBanco.fnTratarRetorno
        Try
            Dim _arquivo As StreamReader
            Dim _LinhasArquivo As List(Of String)
            Dim _ListaRetorno As List(Of clsDadosRetorno)
            Dim _objRetorno As clsDadosRetorno

            _ListaRetorno = New List(Of clsDadosRetorno)

            '== Lê o arquivo de retorno.
            _LinhasArquivo = New List(Of String)
            ' The whole file is read into memory first so that the header line can be validated
            ' before any detail is parsed.
            _arquivo = New StreamReader(p_strCaminho)

            While Not _arquivo.EndOfStream
                _LinhasArquivo.Add(_arquivo.ReadLine)
            End While

            _arquivo.Close()
            _arquivo.Dispose()
            _arquivo = Nothing

            ' First throws an InvalidOperationException when the file is empty.
            sbValidarArquivo(_LinhasArquivo.First)

            ' The header line also passes through fnMontaDetalhe; it comes back as Nothing and is
            ' skipped, as does any line not 400 characters long or not starting with "1".
            For Each _str As String In _LinhasArquivo
                _objRetorno = fnMontaDetalhe(_str)
                If _objRetorno IsNot Nothing Then
                    _ListaRetorno.Add(_objRetorno)
                End If
            Next

            Return _ListaRetorno
        Catch ex As Exception
            Throw
        End Try
    End Function

#End Region

#Region " fnGerarCodigoBarras "

    ''' <summary>
    ''' The bar code is bank and currency, a check digit, due-date factor, 10-digit amount and a
    ''' 25-digit free field. The check digit is computed over all the other parts and then inserted
    ''' after bank and currency.
    ''' </summary>
    Function fnGerarCodigoBarras(p_objDados As clsDadosBoleto) As String Implements IBanco.fnGerarCodigoBarras
        Try
            Dim _objBoleto As clsDadosBoleto, _strParte25 As String, _strDVCodigoBarras As String

            _objBoleto = fnFormatarDados(p_objDados)

            ' Free field: 4-digit agency, 2-digit wallet, 11-digit nosso número, 7-digit account
            ' and a trailing "0", so 4+2+11+7+1 = 25 characters.
            _strParte25 = Right("0000" & _objBoleto.Agencia, 4)
            _strParte25 += Right("00" & _objBoleto.Carteira, 2)
            _strParte25 += Strings.Format(CLng(_objBoleto.NossoNumero), "00000000000")
            _strParte25 += Right("0000000" & _objBoleto.Conta, 7)
            _strParte25 += "0"


            _strDVCodigoBarras = clsCalculos.Calcula_MOD11(_objBoleto.Banco & _objBoleto.Moeda & _objBoleto.FatorVencimento & _objBoleto.ValorDocumento & _strParte25)

            Return _objBoleto.Banco & _objBoleto.Moeda & _strDVCodigoBarras & _objBoleto.FatorVencimento & _objBoleto.ValorDocumento & _strParte25

        Catch ex As Exception
            Throw New Exception("Erro no cáculo do código de barras. " & ex.Message)
        End Try

    End Function

#End Region

#Region " fnGerarLinhaDigitavel "

    ''' <summary>
    ''' Expects data already padded by fnFormatarDados, since it slices the free field at fixed
    ''' offsets; an unpadded field shifts every split and a short string makes Substring throw.
    ''' </summary>
    Function fnGerarLinhaDigitavel(p_objDados As clsDadosBoleto) As String Implements IBanco.fnGerarLinhaDigitavel
        Dim _objBoleto As clsDadosBoleto
        Dim _strLinhaDigitavel As String = ""
        Dim _strPARTE25 As String
        Try
            _objBoleto = p_objDados
            ' Same 25-digit free field as in fnGerarCodigoBarras, built here by plain
            ' concatenation of the padded fields.
            _strPARTE25 = _objBoleto.Agencia &
                          _objBoleto.Carteira &
                          _objBoleto.NossoNumero &
                          _objBoleto.Conta & "0"

            ' The first field is bank, currency and the first 5 free-field digits; each of the
            ' three fields is followed by its own modulo-10 digit, giving fields of 10, 11 and 11
            ' characters.
            Dim _cod1 As String = _objBoleto.Banco & _objBoleto.Moeda & _strPARTE25.Substring(0, 5)
            _strLinhaDigitavel = _cod1 & fnCalculaMOD10(_cod1)
            Dim _cod2 As String = _strPARTE25.Substring(5, 10)
            _strLinhaDigitavel &= _cod2 & fnCalculaMOD10(_cod2)
            Dim _cod3 As String = _strPARTE25.Substring(15, 10)
            _strLinhaDigitavel &= _cod3 & fnCalculaMOD10(_cod3)
            '== DIGITO VERIFICADOR DO CÓDIGO DE BARRAS
            Dim _strVerificador As String = clsCalculos.Calcula_MOD11(_objBoleto.Banco & _objBoleto.Moeda & _objBoleto.FatorVencimento & _objBoleto.ValorDocumento & _strPARTE25)
            _strLinhaDigitavel += _strVerificador
            Dim _strVenctoExt As String = _objBoleto.FatorVencimento & _objBoleto.ValorDocumento
            _strLinhaDigitavel += _strVenctoExt
        Catch ex As Exception
            Throw New Exception("Erro no cáculo da linha digitável." & ex.Message)
        End Try

        Return _strLinhaDigitavel
    End Function

#End Region

#Region " fnFormatarDados "

    ''' <summary>
    ''' Pads each field on a clone so the caller's object is untouched. Right keeps the rightmost
    ''' digits, so a 5-digit agency "12345" becomes "2345". CLng throws when NossoNumero is empty or
    ''' not numeric.
    ''' </summary>
    Function fnFormatarDados(p_objDados As clsDadosBoleto) As clsDadosBoleto Implements IBanco.fnFormatarDados
        Try

            Dim _objBoleto As clsDadosBoleto

            _objBoleto = p_objDados.Clone

            _objBoleto.Agencia = Right("0000" & _objBoleto.Agencia.Trim(), 4)      'Completo com zeros a esquerda para 04 dígitos.
            _objBoleto.Carteira = Right("00" & _objBoleto.Carteira.Trim(), 2)      'Completo com zeros a esquerda para 02 dígitos.
            ' "45" becomes "00000000045"; the custom format fills to 11 digits.
            _objBoleto.NossoNumero = String.Format("{0:00000000000}", CLng(_objBoleto.NossoNumero.Trim()))
            _objBoleto.Conta = Right("0000000" & _objBoleto.Conta.Trim(), 7)     'Completo com zeros a esquerda para 07 dígitos.
            _objBoleto.DigitoConta = "0"
            ' Removes both separators and pads to 10 digits, so "1.234,56" becomes "0000123456".
            ' An amount written with no decimal part, like "150", becomes "0000000150".
            _objBoleto.ValorDocumento = Right("0000000000" & _objBoleto.ValorDocumento.Trim().Replace(",", "").Replace(".", ""), 10)

            Return _objBoleto

        Catch ex As Exception
            Throw
        End Try

    End Function

#End Region

#End Region

#Region " Métodos Privados "

#Region " fnEscreverHeader "

    ''' <summary>
    ''' The fixed-width parts add up to 400 characters: 1+1+7+2+15+20+30+3+15+6+8+2+7+277+6.
    ''' </summary>
    Private Function fnEscreverHeader(p_objBanco As clsDadosBanco, p_intLinhas As Integer, p_objArquivo As StreamWriter) As Integer
        Try
            Dim _Linhas As Integer = p_intLinhas
            Dim _Linha As New StringBuilder

            _Linha.Clear()

            _Linha.Append("0")                                                                                  '0001 a 0001
            _Linha.Append("1")                                                                                  '0002 a 0002
            _Linha.Append("REMESSA")                                                                            '0003 a 0009
            _Linha.Append("01")                                                                                 '0010 a 0011
            _Linha.Append("COBRANCA       ")                                                                    '0012 a 0026
            ' Right after PadLeft makes the code exactly 20 characters, zero-filled on the left if
            ' short and cut from the left if long.
            _Linha.Append(Right(p_objBanco.CodigoUsuarioRemessa.Trim.PadLeft(20, "0"), 20))                     ' 0027 a 0046
            _Linha.Append(Left(p_objBanco.RazaoSocialDaEmpresa.Trim.PadRight(30), 30))                          ' 0047 a 0076
            _Linha.Append("237")                                                                                ' 0077 a 0079
            _Linha.Append("BRADESCO       ")                                                                    ' 0080 a 0094
            _Linha.Append(Format(Now, "ddMMyy"))                                                                ' 0095 a 0100
            _Linha.Append(New String(" ", 8))                                                                   ' 0101 a 0108
            _Linha.Append("MX")                                                                                 ' 0109 a 0110
            ' PadLeft does not truncate, so a Lote longer than 7 characters makes the header too
            ' long and fails the check below.
            _Linha.Append(p_objBanco.Lote.PadLeft(7, "0"))                                                      ' 0111 a 0117
            _Linha.Append(New String(" ", 277))                                                                 ' 0118 a 0394
            _Linhas += 1
            _Linha.Append(Format(_Linhas, "000000"))                                                            ' 0395 a 0400

            p_objArquivo.WriteLine(_Linha.ToString())

            ' The check runs after WriteLine, so an oversized line is already in the file when the
            ' exception goes up.
            If _Linha.Length <> 400 Then
                Throw New Exception("Linha Header (" & _Linhas & ") inválida, montada com " & _Linha.Length & " caracteres.")
            End If

            Return _Linhas
        Catch ex As Exception
            Throw
        End Try
    End Function

#End Region

#Region " fnEscreverDetalhes "

    ''' <summary>
    ''' Writes one 400-character record per boleto. Fields from the bank settings, the client and
    ''' the slip are padded or cut to fixed widths; values appended as they are, such as INSTRUCAO
    ''' and CEPDoCliente, must already have their exact width or the length check fails.
    ''' </summary>
    Private Function fnEscreverDetalhes(p_objBanco As clsDadosBanco,
                                        p_objDados As List(Of clsDadosBoleto),
                                        p_intLinhas As Integer,
                                        p_objArquivo As StreamWriter) As Integer

        Try
            Dim _Linhas As Integer = p_intLinhas
            Dim _Linha As New StringBuilder

            For Each Boleto As clsDadosBoleto In p_objDados
                _Linha.Clear()

                _Linha.Append("1")
                _Linha.Append("00000")
                _Linha.Append("0")
                _Linha.Append("00000")
                _Linha.Append("0000000")
                _Linha.Append("0")
                _Linha.Append("0")
                _Linha.Append(p_objBanco.Carteira.Trim.PadLeft(3, "0"))
                _Linha.Append(p_objBanco.Agencia.Trim.PadLeft(5, "0"))
                _Linha.Append(p_objBanco.Conta.Trim.PadLeft(7, "0"))
                _Linha.Append(p_objBanco.DigitoConta.Trim.PadLeft(1, "0"))
                _Linha.Append(Strings.Format(Boleto.NumeroNotaFiscal, "0000000000000000000000000"))
                _Linha.Append("000")

                ' With a fine set, "2" is written and the fine is scaled by 100 into 4 digits, so
                ' Multa "2" gives "0200"; with zero, both parts are zero-filled.
                If CDbl(p_objBanco.Multa) = 0 Then
                    _Linha.Append("0")
                    _Linha.Append("0000")
                Else
                    _Linha.Append("2")
                    _Linha.Append(Strings.Format(CDbl(p_objBanco.Multa) * 100, "0000"))
                End If

                ' The nosso número goes out as 11 digits followed by a modulo-11 base-7 digit
                ' computed over the bank's wallet plus those 11 digits.
                Dim _strNossoNumero As String = Strings.Format(CLng(Boleto.NossoNumero), "00000000000")
                Dim _strValorNN As String = clsCalculos.Calcula_MOD11_Base7(p_objBanco.Carteira & _strNossoNumero)

                _Linha.Append(_strNossoNumero & _strValorNN)
                _Linha.Append("0000000000")
                _Linha.Append("2")
                _Linha.Append(" ")
                _Linha.Append(New String(" ", 10))
                _Linha.Append(" ")
                _Linha.Append("2")
                _Linha.Append(New String(" ", 2))
                _Linha.Append("01")
                ' Appending 10 spaces and keeping the left 10 characters pads short duplicata
                ' numbers and cuts long ones to exactly 10.
                _Linha.Append(Left(Boleto.NumeroDuplicata & New String(" ", 10), 10))
                _Linha.Append(Strings.Format(CDate(Boleto.DataVencimento), "ddMMyy"))
                ' Amount scaled to cents: ValorLiquido 150.5 becomes 15050, written as
                ' "0000000015050". CDbl parses the text using the current culture.
                _Linha.Append(Strings.Format(CDbl(Boleto.ValorLiquido) * 100, "0000000000000"))
                _Linha.Append("00000000")
                _Linha.Append("01")
                _Linha.Append("N")
                _Linha.Append(Strings.Format(CDate(Boleto.DataEmissao), "ddMMyy"))

                _Linha.Append(p_objBanco.INSTRUCAO)

                ' Writes ValorLiquido times Mora in 13 digits; 150 with Mora 0.1 gives
                ' "0000000000015". The Format pattern has no decimals, so fractions are rounded
                ' away.
                _Linha.Append(Strings.Format(CDbl(Boleto.ValorLiquido) * CDbl(p_objBanco.Mora), "0000000000000"))

                _Linha.Append("000000")
                _Linha.Append("0000000000000")
                _Linha.Append("0000000000000")
                _Linha.Append("0000000000000")

                ' Only "F" selects "01"; any other value, including empty, selects "02".
                If Boleto.TipoPessoa = "F" Then
                    _Linha.Append("01")
                Else
                    _Linha.Append("02")
                End If

                ' Right keeps the last 14 characters, so a CPF is zero-filled on the left to 14
                ' digits.
                _Linha.Append(Right(New String("0", 14) & Boleto.CPFCNPJ, 14))
                _Linha.Append((Boleto.RazaoSocialDoCliente & New String(" ", 40)).Substring(0, 40))
                _Linha.Append((Boleto.EnderecoDoCliente & New String(" ", 32)).Substring(0, 32))
                _Linha.Append((Boleto.NumeroDoCliente & New String(" ", 8)).Substring(0, 8))
                _Linha.Append(New String(" ", 12))
                _Linha.Append(Boleto.CEPDoCliente)
                _Linha.Append(New String(" ", 60))
                _Linhas += 1
                _Linha.Append(Format(_Linhas, "000000"))

                p_objArquivo.WriteLine(_Linha.ToString())

                If _Linha.Length <> 400 Then
                    Throw New Exception("Linha Detalhe (" & _Linhas & ") inválida, montada com " & _Linha.Length & " caracteres.")
                End If
            Next

            Return _Linhas
        Catch ex As Exception
            Throw
        End Try
    End Function

#End Region

#Region " fnEscreverTrailer "

    ''' <summary>
    ''' The trailer is "9", 393 spaces and the 6-digit sequence number. It is written with Write,
    ''' not WriteLine, so the file ends without a line break after the last record.
    ''' </summary>
    Private Function fnEscreverTrailer(p_intLinhas As Integer, p_objArquivo As StreamWriter) As Integer
        Try
            Dim _Linhas As Integer = p_intLinhas
            Dim _Linha As New StringBuilder

            _Linha.Clear()

            _Linha.Append("9")
            _Linha.Append(New String(" ", 393))
            _Linhas += 1
            _Linha.Append(Format(_Linhas, "000000"))

            p_objArquivo.Write(_Linha.ToString())

            If _Linha.Length <> 400 Then
                Throw New Exception("Linha Trailer (" & _Linhas & ") inválida, montada com " & _Linha.Length & " caracteres.")
            End If

            Return _Linhas
        Catch ex As Exception
            Throw
        End Try
    End Function

#End Region

    ''' <summary>
    ''' Copies bank and slip fields into the print object. p_objBoleto is expected to be the padded
    ''' copy, so NossoNumero here is the 11-digit form. Dates and times are converted by
    ''' fnConverterData and fnConverterHora.
    ''' </summary>
    Public Function fnMontaBoleto(p_objBanco As clsDadosBanco, p_objBoleto As clsDadosBoleto) As clsBoletoImp
        Try
            Dim _objBoletoImp = New clsBoletoImp
            _objBoletoImp.Empresa = p_objBanco.Empresa
            _objBoletoImp.CodigoDoBanco = p_objBanco.Codigo
            _objBoletoImp.Agencia = p_objBanco.Agencia
            _objBoletoImp.DigitoAgencia = p_objBanco.DigitoAgencia

            _objBoletoImp.EspecieDocumento = p_objBanco.EspecieDocumento

            _objBoletoImp = fnCarregaInstrucoes(_objBoletoImp, p_objBanco.Mensagem)

            _objBoletoImp.CodigoDaConta = p_objBanco.Conta
            _objBoletoImp.DigitoDaConta = p_objBanco.DigitoConta
            _objBoletoImp.TipoCodigo = p_objBoleto.TipoCodigo
            _objBoletoImp.NumeroDuplicata = p_objBoleto.NumeroDuplicata

            _objBoletoImp.DataEmissao = fnConverterData(CDate(p_objBoleto.DataEmissao))
            _objBoletoImp.DataVencimento = fnConverterData(CDate(p_objBoleto.DataVencimento))
            _objBoletoImp.Valor = p_objBoleto.ValorDocumento
            _objBoletoImp.ValorLiquido = p_objBoleto.ValorLiquido
            _objBoletoImp.SituacaoDoBoleto = "E"
            _objBoletoImp.DataImpressao = fnConverterData(Now)
            _objBoletoImp.HoraImpressao = fnConverterHora(Now)

            ' The String arguments are converted implicitly to Integer and Long, so a non-numeric
            ' wallet or nosso número throws here.
            _objBoletoImp.DigitoVerificador =
                fnDigitoVerificadorNossoNumero(p_objBanco.Carteira, p_objBoleto.NossoNumero)

            _objBoletoImp.NossoNumero = p_objBoleto.NossoNumero
            _objBoletoImp.LinhaDigitavel = p_objBoleto.LinhaDigitavel
            _objBoletoImp.CodigoDeBarra = p_objBoleto.CodigoDeBarras
            ' Wallet "9" becomes "09".
            _objBoletoImp.CodigioCarteira = Format(CInt(p_objBanco.Carteira), "00")

            _objBoletoImp.EnderecoBeneficiario = p_objBanco.EnderecoDaEmpresa
            ' CNPJ digits are parsed to a number and masked, so 12345678000195 becomes
            ' "12.345.678/0001-95". A CNPJ with a leading zero gets it back from the 00 in the
            ' mask.
            _objBoletoImp.CnpjBeneficiario = String.Format("{0:00\.000\.000/0000-00}", Long.Parse(p_objBanco.CnpjDaEmpresa))
            _objBoletoImp.RazaoSocialBeneficiario = p_objBanco.RazaoSocialDaEmpresa

            _objBoletoImp.RazaoSocialDoCliente = p_objBoleto.RazaoSocialDoCliente
            _objBoletoImp.EnderecoDoCliente = p_objBoleto.EnderecoDoCliente
            _objBoletoImp.NumeroDoCliente = p_objBoleto.NumeroDoCliente
            _objBoletoImp.CEPDoCliente = p_objBoleto.CEPDoCliente
            _objBoletoImp.BairroDoCliente = p_objBoleto.BairroDoCliente
            _objBoletoImp.CidadeDoCliente = p_objBoleto.CidadeDoCliente
            _objBoletoImp.UFDoCliente = p_objBoleto.UFDoCliente
            _objBoletoImp.CPFDoCliente = p_objBoleto.CPFCNPJ

            Return _objBoletoImp
        Catch ex As Exception
            Throw
        End Try
    End Function

    Private Function fnDigitoVerificadorNossoNumero(carteira As Integer, nossoNumero As Long) As String
        Dim _digVerificador As String = ""
        Try
            ' Input is the 2-digit wallet followed by the 11-digit nosso número, 13 digits in all,
            ' for example "09" and "00000000045".
            _digVerificador += clsCalculos.Calcula_MOD11_Base7(Strings.Format(carteira, "00") & Strings.Format(nossoNumero, "00000000000"))

            Return _digVerificador
        Catch ex As Exception
            Throw
        End Try
    End Function

    ''' <summary>
    ''' With fewer than four parts the parts present fill the first lines and the rest stay
    ''' blank: "A;B" gives Instrucao01 = "A" and Instrucao02 = "B". Parts after the fourth
    ''' are dropped.
    ''' </summary>
    Private Function fnCarregaInstrucoes(p_objBoleto As clsBoletoImp, p_strMensagem As String) As clsBoletoImp
        Try
            ' Each line splits the message again. When there are fewer parts, the first missing
            ' index throws IndexOutOfRangeException and the catch fills all four lines again from
            ' a single split.
            p_objBoleto.Instrucao01 = p_strMensagem.Split(";")(0)
            p_objBoleto.Instrucao02 = p_strMensagem.Split(";")(1)
            p_objBoleto.Instrucao03 = p_strMensagem.Split(";")(2)
            p_objBoleto.Instrucao04 = p_strMensagem.Split(";")(3)

        Catch ex As IndexOutOfRangeException
            Dim strPartes() As String = p_strMensagem.Split(";")
            p_objBoleto.Instrucao01 = strPartes(0)
            p_objBoleto.Instrucao02 = If(strPartes.Length > 1, strPartes(1), "")
            p_objBoleto.Instrucao03 = If(strPartes.Length > 2, strPartes(2), "")
            p_objBoleto.Instrucao04 = ""
        End Try
        Return p_objBoleto
    End Function

#Region "Métodos de retorno"

#Region " sbValidarArquivo "

    ''' <summary>
    ''' Checks only the first line. Fewer than 79 characters makes Substring throw
    ''' ArgumentOutOfRangeException instead of the messages below.
    ''' </summary>
    Private Sub sbValidarArquivo(p_strLinha As String)
        Try
            If p_strLinha.Substring(0, 9) <> "02RETORNO" Then
                Throw New Exception("O arquivo selecionado não é de retorno.")
            End If

            ' Offset 76 is zero-based, so this reads columns 77 to 79, the same place the
            ' remittance header writes "237".
            If p_strLinha.Substring(76, 3) <> "237" Then
                Throw New Exception("O arquivo de retorno não é do Bradesco(237).")
            End If

        Catch ex As Exception
            Throw
        End Try
    End Sub

#End Region

#Region " fnMontaDetalhe "

    Private Function fnMontaDetalhe(p_strLinha As String) As clsDadosRetorno
        '========================================
        ' REGRA    : Montar objeto de retorno.
        ' PARÂMETROS: p_strLinha - linha do arquivo.
        '========================================

        Try
            Dim _objRetorno As clsDadosRetorno = Nothing

            ' Only 400-character lines starting with "1" become records. Header, trailer and any
            ' other line give Nothing, which fnTratarRetorno drops.
            If p_strLinha.Length = 400 Then
                If p_strLinha.Substring(0, 1) = "1" Then
                    Dim _objDetalhe As New clsDadosRetorno
                    ' Offsets are zero-based, so Substring(21, 3) reads columns 22 to 24.
                    _objDetalhe.Carteira = p_strLinha.Substring(21, 3)
                    _objDetalhe.Agencia = p_strLinha.Substring(24, 5)
                    _objDetalhe.Conta = p_strLinha.Substring(29, 7)
                    _objDetalhe.NossoNumero = p_strLinha.Substring(70, 11)

                    ' Amounts are stored in cents: "0000000015050" becomes 150.5.
                    _objDetalhe.Valor = CDbl(p_strLinha.Substring(152, 13)) / 100
                    _objDetalhe.ValorPago = CDbl(p_strLinha.Substring(253, 13)) / 100
                    ' Reads six digits as ddMMyy and rebuilds them as dd/MM/20yy, keeping them as
                    ' text.
                    _objDetalhe.DataPagamento = p_strLinha.Substring(295, 2) & "/" & p_strLinha.Substring(297, 2) & "/20" & p_strLinha.Substring(299, 2)
                    _objDetalhe.CodigoOcorrencia = p_strLinha.Substring(108, 2)
                    _objDetalhe.MotivoOcorrencia = fnIdentificaMotivos(p_strLinha.Substring(108, 2), p_strLinha.Substring(318, 10))
                    _objRetorno = _objDetalhe
                End If
            End If

            Return _objRetorno
        Catch ex As Exception
            Throw
        End Try

    End Function

#End Region

#Region " fnIdentificaMotivos "

    ''' <summary>
    ''' Reads the 10-character field as five 2-character codes, drops repeats while keeping
    ''' first-seen order, and joins their descriptions for this occurrence code, each followed by
    ''' "|". "0101020000" gives codes "01", "02" and "00", so three descriptions.
    ''' </summary>
    Private Function fnIdentificaMotivos(p_strCodOcorrencia As String, p_strCodigosTexto As String) As String
        Dim _lstMotivos As New List(Of String)
        Dim blnAdicionaCodigo As Boolean
        Dim _str As StringBuilder

        Try
            _lstMotivos.Add(p_strCodigosTexto.Substring(0, 2))

            ' Positions 2, 4, 6 and 8 cover the four codes after the first, which was added above
            ' without a check.
            For _pos As Integer = 2 To 8 Step 2
                blnAdicionaCodigo = True

                For Each x As String In _lstMotivos
                    If x = p_strCodigosTexto.Substring(_pos, 2) Then
                        blnAdicionaCodigo = False
                    End If
                Next

                If blnAdicionaCodigo Then
                    _lstMotivos.Add(p_strCodigosTexto.Substring(_pos, 2))
                End If

            Next

            _str = New StringBuilder

            For Each c As String In _lstMotivos
                _str.Append(clsMotivoBradesco.fnBuscarDescricao(p_strCodOcorrencia, c) & "|")
            Next

            Return _str.ToString
        Catch ex As Exception
            Throw
        End Try
    End Function

#End Region

#End Region

#End Region


End Class
