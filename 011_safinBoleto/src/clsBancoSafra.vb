' Turns duplicatas into boletos for the bank whose code is 422, writes the remessa file of fixed
' 400-character records, and reads a retorno file back into clsDadosRetorno items. For each
' duplicata, fnGerarBoleto gets the boleto data from negFinBoleto and builds a nosso número. It
' then formats a copy, derives the barcode and digitable line, maps everything to a clsBoletoImp
' and hands the results back to negFinBoleto to save and print. fnGerarRemessa passes a running
' line counter through the header, detail and trailer writers, and each writer returns the updated
' count. The bank's nosso número counter in clsDadosBanco is shared across the loop: it is raised
' in memory and saved after every boleto.
Imports System.IO
Imports System.Text
Imports sa_glo_FuncoesGlobais

''' <summary>
''' Has no fields, so every method works only on its arguments and on the negFinBoleto instance it
''' is given.
''' </summary>
Public Class clsBancoSafra
    Implements IBanco

    ''' <summary>
    ''' Returns strRetorno, which keeps the value it was declared with because nothing assigns it
    ''' later. The real results leave through the negFinBoleto save and print calls.
    ''' </summary>
    Public Function fnGerarBoleto(p_strCaminho As String, p_objBanco As clsDadosBanco, p_objDados As List(Of clsDuplicata), p_blnSalvarEmPdf As Boolean, p_objNegocio As negFinBoleto) As String Implements IBanco.fnGerarBoleto
        Try
            Dim strRetorno As String = ""
            Dim objBoleto As clsDadosBoleto
            Dim objBco As clsBoletoImp
            Dim objExtrato As clsExtratoDuplicata
            Dim strNossoNumero As String
            Dim objBasBole As basBoleto
            Dim strNomeEstacao As String
            ' Steps for each duplicata run in a fixed order. The nosso número must be final before
            ' formatting, the barcode and line need the formatted copy, and the counter is saved
            ' only after the boleto that used it.
            For Each objDados In p_objDados
                objBoleto = p_objNegocio.fnColetarDadosBoleto(p_objBanco, objDados)

                ' Only the first pass can change the path, because after that it already ends in a
                ' backslash.
                If Not p_strCaminho.EndsWith("\") Then
                    p_strCaminho = p_strCaminho + "\"
                End If
                ' The timestamp has one-second resolution, and characters not valid in a file name
                ' are replaced in the client name with an underscore.
                strNomeEstacao = p_strCaminho & objBoleto.NumeroDuplicata & "_" & String.Join("_", objBoleto.RazaoSocialDoCliente.Split(Path.GetInvalidFileNameChars())) & "_" & Now.ToString("yyyyMMddHHmmss") & ".pdf"

                ' A blank nosso número takes the next value of the bank counter. The counter lives
                ' in p_objBanco, so consecutive blank duplicatas in one call get consecutive
                ' numbers.
                If objBoleto.NossoNumero.Trim = "" Then
                    p_objBanco.NossoNumero += 1
                    objBoleto.NossoNumero = p_objBanco.NossoNumero
                End If

                ' The stored nosso número depends on the length of CodigoUsuarioRemessa. With code
                ' "1234" and nosso número "00057", the result is "1234" & "00000" & "57" =
                ' "12340000057". With code "123456", it is "123456" & "000" & "57" =
                ' "12345600057". Both of these branches keep only the last two characters of the
                ' nosso número. Substring throws when the nosso número is shorter than two
                ' characters.
                If objBoleto.CodigoUsuarioRemessa.Length = 4 Then
                    strNossoNumero = objBoleto.CodigoUsuarioRemessa & "00000" & objBoleto.NossoNumero.Substring(objBoleto.NossoNumero.Length - 2, 2)

                ElseIf objBoleto.CodigoUsuarioRemessa.Length = 6 Then
                    strNossoNumero = objBoleto.CodigoUsuarioRemessa & "000" & objBoleto.NossoNumero.Substring(objBoleto.NossoNumero.Length - 2, 2)

                ElseIf objBoleto.CodigoUsuarioRemessa.Length = 7 Then
                    ' A 17-character value is kept as it is. Otherwise the result is the
                    ' 7-character code plus the last 10 digits, so code "1234567" with "57" gives
                    ' "1234567" & "0000000057", which is also 17 characters.
                    If objBoleto.NossoNumero.Length = 17 Then
                        strNossoNumero = objBoleto.NossoNumero
                    Else
                        strNossoNumero = objBoleto.CodigoUsuarioRemessa & Right("0000000000" & objBoleto.NossoNumero.Trim, 10)
                    End If
                Else
                    strNossoNumero = objBoleto.NossoNumero
                End If

                ' fnFormatarDados returns the object that Clone produced, so the result must be
                ' reassigned. The barcode and digitable line below then read the formatted values.
                objBoleto.NossoNumero = strNossoNumero
                objBoleto = fnFormatarDados(objBoleto)
                objBoleto.CodigoDeBarras = fnGerarCodigoBarras(objBoleto)
                objBoleto.LinhaDigitavel = fnGerarLinhaDigitavel(objBoleto)

                objBco = fnMontaBoleto(p_objBanco, objBoleto)
                ' Holds the composed nosso número as it was before fnFormatarDados ran.
                objBco.NossoNumeroNaoFormatado = strNossoNumero
                ' Valor and Valorliquido come from the duplicata itself. Every other field is
                ' taken from the print object just built.
                objBasBole = New basBoleto With
                    {
                        .Empresa = objBco.Empresa,
                        .Codbco = objBco.CodigoDoBanco,
                        .Codage = objBco.Agencia,
                        .Codcta = objBco.CodigoDaConta,
                        .Tpcodigo = objBco.TipoCodigo,
                        .Numdup = objBco.NumeroDuplicata,
                        .Dtemiss = objBco.DataEmissao,
                        .Dtvenc = objBco.DataVencimento,
                        .Valor = objDados.ValorDaDuplicata,
                        .Valorliquido = objDados.ValorLiquido,
                        .Sitboleto = objBco.SituacaoDoBoleto,
                        .Usuario = Configuracao.Config.Usuario,
                        .Dtimpressao = objBco.DataImpressao,
                        .Hrimpressao = objBco.HoraImpressao,
                        .Nossonum = objBco.NossoNumero,
                        .Linhadig = objBco.LinhaDigitavel,
                        .Codbarra = objBco.CodigoDeBarra
                    }
                ' The boleto is saved first and the counter second. A failure in either call stops
                ' the loop, and duplicatas already handled stay saved.
                p_objNegocio.sbSalvarBoleto(objBasBole)

                p_objNegocio.sbAtualizaNossoNumero(p_objBanco)

                objExtrato = New clsExtratoDuplicata(objDados, objBco)
                p_objNegocio.sbSalvarExtratoDaDuplicata(objExtrato)

                ' strNomeEstacao is the PDF path built above. p_blnSalvarEmPdf is passed through
                ' for sbImprimir to act on.
                p_objNegocio.sbImprimir(objDados.CodigoDoCliente, objBco, strNomeEstacao, p_blnSalvarEmPdf)

            Next
            Return strRetorno
        Catch ex As Exception
            ' A bare Throw rethrows with the original stack trace.
            Throw
        End Try
    End Function
    ''' <summary>
    ''' Returns one basRemessa row per boleto for the caller to store, and writes the remessa file
    ''' at p_strCaminho as a side effect.
    ''' </summary>
    Public Function fnGerarRemessa(p_strCaminho As String, p_objBanco As clsDadosBanco, p_objDados As List(Of clsDadosBoleto), p_objNegocio As negFinBoleto) As List(Of basRemessa) Implements IBanco.fnGerarRemessa
        Try
            Dim objArquivo As StreamWriter
            Dim intTotalLinhas As Integer = 0

            Dim objBase As List(Of basRemessa)
            ' ToList runs the query at once, before the file is opened. That calls
            ' fnBuscarSequencialDoExtrato once per boleto. Now is read separately for the date and
            ' for the time of each row.
            objBase = (From Boleto As clsDadosBoleto In p_objDados
                       Select New basRemessa With
                        {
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
            ' False overwrites any existing file. Text is written in the system's default
            ' encoding.
            objArquivo = New StreamWriter(p_strCaminho, False, Encoding.Default)

            ' The writer is closed even when a length check throws. Whatever was already written
            ' stays on disk.
            Try
                ' Traced for two boletos: the header is numbered with 0 and returns 1, and the
                ' increment makes it 2. The details are numbered 000002 and 000003, and the detail
                ' writer returns 3. The trailer then returns 4, a value nothing reads.
                intTotalLinhas = fnEscreverHeader(p_objBanco, intTotalLinhas, objArquivo)
                intTotalLinhas += 1
                intTotalLinhas = fnEscreverDetalhes(p_objBanco, p_objDados, intTotalLinhas, objArquivo)
                intTotalLinhas = fnEscreverTrailer(intTotalLinhas, objArquivo)
            Finally
                objArquivo.Close()
                objArquivo.Dispose()
            End Try
            objArquivo = Nothing
            Return objBase
        Catch ex As Exception
            Throw
        End Try
    End Function
    ''' <summary>
    ''' Reads the whole file into memory before validating anything. An empty file makes First throw
    ''' InvalidOperationException.
    ''' </summary>
    Public Function fnTratarRetorno(p_strCaminho As String, p_objBanco As clsDadosBanco, p_objNegocio As negFinBoleto) As List(Of clsDadosRetorno) Implements IBanco.fnTratarRetorno
        Try
            Dim objArquivo As StreamReader
            Dim objLinhas As List(Of String)
            Dim objListaRetorno As List(Of clsDadosRetorno)
            Dim objDadosRetorno As clsDadosRetorno
            objListaRetorno = New List(Of clsDadosRetorno)
            objLinhas = New List(Of String)
            objArquivo = New StreamReader(p_strCaminho)
            Do While Not objArquivo.EndOfStream
                objLinhas.Add(objArquivo.ReadLine)
            Loop
            objArquivo.Close()
            objArquivo.Dispose()
            objArquivo = Nothing
            ' Only the first line, the retorno header, is validated. The same line is still passed
            ' to fnMontaDetalhe, which skips it because it does not start with "1".
            Me.sbValidarArquivo(objLinhas.First)
            For Each strLinha In objLinhas
                objDadosRetorno = fnMontaDetalhe(strLinha)
                ' Lines that are not 400 characters long, or are not type-1 details, come back as
                ' Nothing and are dropped without an error.
                If objDadosRetorno IsNot Nothing Then
                    objListaRetorno.Add(objDadosRetorno)
                End If
            Next
            Return objListaRetorno
        Catch ex As Exception
            Throw
        End Try
    End Function
    ''' <summary>
    ''' Builds the barcode by plain concatenation. Its length grows with each field, because PadLeft
    ''' pads but never truncates.
    ''' </summary>
    Public Function fnGerarCodigoBarras(p_objDados As clsDadosBoleto) As String Implements IBanco.fnGerarCodigoBarras
        Try
            Dim strCodigo As String
            Dim strCodigoComDigito As String
            ' The copy returned by fnFormatarDados is discarded. The fields below are read from
            ' p_objDados exactly as passed in, which in fnGerarBoleto is the already formatted
            ' copy.
            Call fnFormatarDados(p_objDados)

            strCodigo = "422"
            strCodigo = strCodigo & "9"
            ' The MOD10 digit is computed over "4229" alone and appended right after it.
            strCodigoComDigito = strCodigo & Globais.fnCalculaMOD10(strCodigo)

            ' DataVencimento "25/12/2024" becomes "25122024", and its first 4 characters give
            ' "2512". Valor "150,00" is padded to "00000150,00" before the comma is removed,
            ' giving "0000015000". Agency and account are padded to 5 and 9 digits and the nosso
            ' número to 9, with fixed "7" and "2" in between.
            strCodigo = strCodigoComDigito & p_objDados.DataVencimento.Replace("/", "").Substring(0, 4) &
                            p_objDados.Valor.PadLeft(11, "0").Replace(",", "") & "7" & p_objDados.Agencia.PadLeft(5, "0") &
                            p_objDados.Conta.PadLeft(9, "0") & p_objDados.NossoNumero.PadLeft(9, "0") & "2"

            Return strCodigo
        Catch ex As Exception
            ' Wraps any failure in a new Exception carrying only the inner message, so the
            ' original exception type and stack are lost.
            Throw New Exception("Erro no cáculo do código de barras. " & ex.Message)
        End Try
    End Function
    ''' <summary>
    ''' Each block appends its own data to everything built so far and then adds a check digit over
    ''' that whole string. The result has no separators.
    ''' </summary>
    Public Function fnGerarLinhaDigitavel(p_objDados As clsDadosBoleto) As String Implements IBanco.fnGerarLinhaDigitavel
        Try

            Dim strCodigoBarras422 As String
            Dim strCodigoBarras9 As String
            Dim strCodigoBarrasAgencia As String
            Dim strCodigoBarrasNossoNumero As String
            Dim strCodigoFatorValor As String
            Dim strCodigoValor As String
            Dim strCodigoNossoNumeroComDigito As String
            Dim strCodigoNossoNumeroComDigito1 As String

            Dim strLinhaDigitavel1 As String

            Dim strLinhaDigitavel2 As String

            Dim strLinhaDigitavel3 As String


            Dim strLinhadigitavel4 As String

            Dim strLinhaDigitavelComDigito1 As String
            Dim strLinhaDigitavelComDigito2 As String
            Dim strLinhaDigitavelComDigito3 As String


            strCodigoBarras422 = "422"
            strCodigoBarras9 = "9"

            ' First block: "4229", then "7", then the agency padded to 4, followed by a MOD10
            ' digit over those nine characters.
            strLinhaDigitavel1 = strCodigoBarras422 & strCodigoBarras9 & "7" & p_objDados.Agencia.Trim.PadLeft(4, "0")
            strLinhaDigitavelComDigito1 = strLinhaDigitavel1 & Globais.fnCalculaMOD10(strLinhaDigitavel1)

            ' Only the first character of the agency is used here. The account follows, padded to
            ' 9.
            strCodigoBarrasAgencia = Left(p_objDados.Agencia, 1)
            strCodigoBarrasNossoNumero = p_objDados.Conta.PadLeft(9, "0")

            strLinhaDigitavel2 = strLinhaDigitavelComDigito1 & strCodigoBarrasAgencia & strCodigoBarrasNossoNumero
            strLinhaDigitavelComDigito2 = strLinhaDigitavel2 & Globais.fnCalculaMOD10(strLinhaDigitavel2)

            ' The nosso número padded to 9, followed by a fixed "2".
            strCodigoNossoNumeroComDigito1 = p_objDados.NossoNumero.PadLeft(9, "0") & "2"

            strLinhaDigitavel3 = strLinhaDigitavelComDigito2 & strCodigoNossoNumeroComDigito1
            strLinhaDigitavelComDigito3 = strLinhaDigitavel3 & Globais.fnCalculaMOD10(strLinhaDigitavel3)

            ' The MOD11 Safra digit is taken over the whole string including the three MOD10
            ' digits. The first 4 characters of FatorVencimento and the value follow it.
            strCodigoNossoNumeroComDigito = strLinhaDigitavelComDigito3 & clsCalculos.Calcula_MOD11_Safra(strLinhaDigitavelComDigito3)
            strCodigoFatorValor = Left(p_objDados.FatorVencimento, 4)
            ' Here the comma is removed before padding, so "150,00" gives "15000" and then
            ' "0000015000". The barcode instead pads first and removes the comma afterwards.
            strCodigoValor = p_objDados.Valor.Replace(",", "").PadLeft(10, "0")

            strLinhadigitavel4 = strCodigoNossoNumeroComDigito & strCodigoFatorValor & strCodigoValor

            Return strLinhadigitavel4

        Catch ex As Exception
            Throw New Exception("Erro no cáculo da linha digitável." & ex.Message)
        End Try
    End Function
    ''' <summary>
    ''' Edits the object returned by Clone and returns it, so callers must use the return value.
    ''' </summary>
    Public Function fnFormatarDados(p_objDados As clsDadosBoleto) As clsDadosBoleto Implements IBanco.fnFormatarDados
        Try
            Dim objDadosRetorno As clsDadosBoleto
            objDadosRetorno = p_objDados.Clone
            ' Right keeps the last 4 characters, so "123" becomes "0123" and "12345" becomes
            ' "2345". Carteira is treated the same way with 2 characters.
            objDadosRetorno.Agencia = Right("0000" & objDadosRetorno.Agencia.Trim, 4)
            objDadosRetorno.Carteira = Right("00" & objDadosRetorno.Carteira.Trim, 2)
            ' The argument is a String, and String.Format applies numeric patterns only to
            ' numbers, so the trimmed value passes through unchanged.
            objDadosRetorno.NossoNumero = String.Format("{0:00000000000}", objDadosRetorno.NossoNumero.Trim)
            ' "12345" becomes "0012345"; longer values keep their last 7 characters.
            objDadosRetorno.Conta = Right("0000000" + objDadosRetorno.Conta.Trim, 7)
            objDadosRetorno.DigitoConta = "0"
            ' Both separators are removed, so "1.234,56" becomes "123456" and then "0000123456".
            ' Longer values keep their last 10 digits.
            objDadosRetorno.ValorDocumento = Right("0000000000" & objDadosRetorno.ValorDocumento.Trim.Replace(",", "").Replace(".", ""), 10)
            Return objDadosRetorno
        Catch ex As Exception
            Throw
        End Try
    End Function

    ''' <summary>
    ''' The parts add up to 400 characters when the agency, account and name fit their widths. "422"
    ''' falls at zero-based offset 76, the same position sbValidarArquivo reads in a retorno header.
    ''' </summary>
    Private Function fnEscreverHeader(p_objBanco As clsDadosBanco, p_intLinhas As Integer, p_objArquivo As System.IO.StreamWriter) As Integer
        Try
            Dim intLinhas As Integer = p_intLinhas
            Dim objLinha As New System.Text.StringBuilder

            objLinha.Clear()

            'Header
            objLinha.Append("0")                                                                                                                  ' id do registro
            objLinha.Append("1")                                                                                                                  ' id do arquivo de remessa
            objLinha.Append("REMESSA")
            objLinha.Append("01")                                                                                                                 'codigo de serviço
            objLinha.Append("COBRANCA")                                                                                                           'codigo de serviço
            objLinha.Append(New String(" ", 7))                                                                                                   ' Brancos
            objLinha.Append(p_objBanco.Agencia.Trim.PadLeft(5, "0"))                                                                              ' numero da companhia / Agencia
            ' The account and its digit are joined before padding to 9. A longer value widens the
            ' line and fails the length check below.
            objLinha.Append((p_objBanco.Conta.Trim & p_objBanco.DigitoConta).Trim.PadLeft(9, "0"))                                                ' Id da Sigla (C) Codigo Cedente
            objLinha.Append(New String(" ", 6))                                                                                                   ' Brancos
            objLinha.Append(Globais.fnLimpaCaracteres(Left(p_objBanco.RazaoSocialDaEmpresa, 30).PadRight(30, " ").ToUpper))                       ' Nome do Beneficiario
            objLinha.Append("422")                                                                                                                ' Id do Código do Banco
            objLinha.Append("BANCO SAFRA")                                                                                                        ' Nome do Banco
            objLinha.Append(New String(" ", 4))                                                                                                   ' Brancos
            objLinha.Append(Format(Now, "ddMMyy").Trim)                                                                                           ' Data de geração do arquivo
            objLinha.Append(New String(" ", 291))                                                                                                 ' Brancos
            objLinha.Append(New String(" ", 2).Trim)                                                                                              ' id da versão do leiaute
            ' fnGerarRemessa calls this with 0, so this writes "000".
            objLinha.Append(p_intLinhas.ToString.PadLeft(3, "0"))                                                                                 ' Codigo sequencial do arquivo
            objLinha.Append(New String("000001"))                                                                                                 ' Codigo sequencial do arquivo
            intLinhas = intLinhas + 1
            p_objArquivo.WriteLine(objLinha.ToString)

            'Consiste linha de detalhes
            If objLinha.Length <> 400 Then
                Throw New Exception("Linha Header (" & intLinhas & ") inválida, montada com " & objLinha.Length & " caracteres.")
            End If
            Return intLinhas
        Catch ex As Exception
            Throw
        End Try
    End Function
    ''' <summary>
    ''' Numbers each record with the running count it receives, and returns the last number used.
    ''' For an empty list it returns p_intLinhas - 1. Unlike the header and trailer, detail lines
    ''' get no length check.
    ''' </summary>
    Private Function fnEscreverDetalhes(p_objBanco As clsDadosBanco, p_objDados As List(Of clsDadosBoleto),
                                        p_intLinhas As Integer, p_objArquivo As System.IO.StreamWriter) As Integer

        Try
            Dim intLinhas As Integer = p_intLinhas
            Dim objLinha As System.Text.StringBuilder

            objLinha = New System.Text.StringBuilder
            For Each objDados As clsDadosBoleto In p_objDados
                objLinha.Clear()

                'Detalhe
                objLinha.Append("1")                                                                                                                   ' id do registro
                ' The company's inscription: an 11-digit one (CPF) is written as "01", any other as "02".
                If p_objBanco.CnpjDaEmpresa.Trim.Length = 11 Then
                    objLinha.Append("01")                                                                                                             ' tipo de inscricao
                Else
                    objLinha.Append("02")                                                                                                             ' tipo de inscricao
                End If
                objLinha.Append(p_objBanco.CnpjDaEmpresa.Trim.PadLeft(14, "0"))                                                                     ' numero inscrição
                objLinha.Append(p_objBanco.Agencia.Trim.PadLeft(4, "0"))                                                                            ' Numero da agencia
                objLinha.Append(p_objBanco.Conta.Trim.PadLeft(8, "0"))                                                                             ' Numero da conta
                objLinha.Append(p_objBanco.DigitoConta.Trim.PadLeft(1, " "))                                                                        ' digito de controle da conta
                objLinha.Append(New String(" ", 6))                                                                                                 ' Fixo brancos
                ' Hyphens are removed from the duplicata number before it is padded to 25.
                objLinha.Append(objDados.NumeroDuplicata.Replace("-", "").Trim.PadLeft(25, "0"))                                                         ' id do produto
                objLinha.Append(objDados.NossoNumero.PadLeft(9, "0"))                                                                         ' Numero do titulo no banco
                objLinha.Append(New String(" ", 30))                                                                                                ' brancos
                objLinha.Append("0")                                                                                                                ' informações Status
                objLinha.Append("00")                                                                                                               ' Instruçoes para baixa e devolução
                objLinha.Append(" ")                                                                                                                ' Identificação da emissão do boleto de pagamento
                If Left(p_objBanco.INSTRUCAO, 2) = "10" Then                                                                                        ' Rateio
                    objLinha.Append("")
                Else
                    objLinha.Append("00")
                End If                                                                                    ' Rateio
                objLinha.Append(objDados.Carteira)                                                                             ' Espece Moeda Carteira
                objLinha.Append("01")                                                                                                               ' codigo de entrada
                objLinha.Append(objDados.NossoNumero.PadLeft(10, "0"))                                                                         ' numero do documento
                ' "25/12/2024" gives Left("25122024", 4) = "2512" and Right = "24", so the field
                ' is "251224". The same value is written again further on.
                objLinha.Append(Left(objDados.DataVencimento.Replace("/", ""), 4) & Right(objDados.DataVencimento, 2))                                ' data de vencimento
                objLinha.Append(objDados.ValorLiquido.Replace(",", "").PadLeft(13, "0"))                                                            ' valor do titulo no banco
                objLinha.Append("422")                                                                                                              ' codigo do banco da agencia cobradora
                objLinha.Append(p_objBanco.Agencia.Trim.PadLeft(4, "0"))                                                                            ' agencia Cobradora
                objLinha.Append("01")                                                                                                               ' Codigo da especie
                objLinha.Append("N")                                                                                                                ' Codigo de aceite
                objLinha.Append(Left(objDados.DataVencimento.Replace("/", ""), 4) & Right(objDados.DataVencimento, 2))                                ' data de vencimento
                ' INSTRUCAO must have at least 4 characters, or Substring throws. Its first two
                ' characters are the first instruction and the next two are the second.
                objLinha.Append(p_objBanco.INSTRUCAO.Substring(0, 2))                                                                               ' Codigo Primeira instrução
                objLinha.Append(p_objBanco.INSTRUCAO.Substring(2, 2))                                                                               ' Codigo segunda instrucao
                objLinha.Append(p_objBanco.Mora.Trim.Replace(",", "").PadLeft(13, "0"))                                                             ' valor da mora Juros
                objLinha.Append(New String("0", 6))                                                                                                 ' data limite para Concessão de desconto.
                objLinha.Append(New String("0", 13))                                                                                                ' valor do desconto
                objLinha.Append(New String("0", 13))                                                                                                ' DESPREZAR I.O.F
                objLinha.Append(p_objBanco.Multa.PadLeft(13, "0"))                                                                                  ' valor da multa
                objLinha.Append(objDados.TipoPessoa)                                                                                                    ' id para tipo de Inscricao
                objLinha.Append(objDados.CPFCNPJ.Trim.PadLeft(15, "0"))                                                                             ' Numero da inscricao do cliente
                ' PadLeft right-aligns the names and addresses with leading spaces after
                ' truncating them to the field width.
                objLinha.Append(Left(objDados.RazaoSocialDoCliente, 40).PadLeft(40, " "))                                                           ' Nome cliente
                objLinha.Append(Left(objDados.EnderecoDoCliente, 40).PadLeft(40, " "))                                                              ' Endereço completo
                ' The district is cut to 9 characters and then padded to 10. The city is cut to 14
                ' and padded to 15.
                objLinha.Append(Left(objDados.BairroDoCliente, 9).PadLeft(10, " "))                                                                 ' bairro
                objLinha.Append(New String(" ", 2))                                                                                                 ' Faixa do CEP
                objLinha.Append(objDados.CEPDoCliente)                                                                                                 ' cep do cliente
                objLinha.Append(Left(objDados.CidadeDoCliente, 14).PadLeft(15, " "))                                                                ' cidade
                objLinha.Append(objDados.UFDoCliente)                                                                                                    ' uf
                objLinha.Append(Left(objDados.RazaoSocialDoCliente, 30).PadLeft(30, " "))                                                           ' Nome do Sacador/Avalista
                objLinha.Append(New String(" ", 8))                                                                                                 ' Brancos
                objLinha.Append("422")                                                                                                              ' codigo do corresponde bancario
                objLinha.Append(New String(" ", 2))                                                                                                 ' Brancos
                ' The sequence number comes from the running count, so the first detail after the
                ' header is 000002.
                objLinha.Append(intLinhas.ToString.PadLeft(6, "0"))          ' Numero sequencial do registro

                p_objArquivo.WriteLine(objLinha.ToString)
                intLinhas += 1
            Next

            Return intLinhas - 1
        Catch ex As Exception
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Writes "9" followed by 399 spaces. Write is used instead of WriteLine, so the file ends
    ''' without a final line break.
    ''' </summary>
    Private Function fnEscreverTrailer(p_intLinhas As Integer, p_objArquivo As System.IO.StreamWriter) As Integer
        Try
            Dim intLinhas As Integer = p_intLinhas
            Dim objLinha As New System.Text.StringBuilder

            objLinha.Clear()

            'Trailer
            objLinha.Append("9")                              ' id do registro
            objLinha.Append(New String(" ", 399))              ' brancos
            intLinhas = intLinhas + 1
            p_objArquivo.Write(objLinha.ToString)

            'Consiste linha do trailer
            If objLinha.Length <> 400 Then
                Throw New Exception("Linha Trailer (" & intLinhas & ") inválida, montada com " & objLinha.Length & " caracteres.")
            End If
            Return intLinhas
        Catch ex As Exception
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Maps bank data and boleto data onto the print object. The issue date is set to the current
    ''' date and time, and the situation to "E".
    ''' </summary>
    Public Function fnMontaBoleto(p_objBanco As clsDadosBanco, p_objBoleto As clsDadosBoleto) As clsBoletoImp
        Try
            Dim objBoletoImp As New clsBoletoImp

            objBoletoImp.Empresa = p_objBanco.Empresa

            objBoletoImp.CodigoDoBanco = p_objBanco.Codigo
            objBoletoImp.Agencia = p_objBanco.Agencia
            objBoletoImp.DigitoAgencia = p_objBanco.DigitoAgencia
            objBoletoImp.EspecieDocumento = "DM"

            ' fnCarregaInstrucoes splits the bank message on ";" into the four instruction fields.
            objBoletoImp = fnCarregaInstrucoes(objBoletoImp, p_objBanco.Mensagem)
            objBoletoImp.CodigoDaConta = p_objBanco.Conta
            objBoletoImp.DigitoDaConta = p_objBanco.DigitoConta

            objBoletoImp.TipoCodigo = p_objBoleto.TipoCodigo
            objBoletoImp.NumeroDuplicata = p_objBoleto.NumeroDuplicata
            ' CDate parses the dates with the current culture before fnConverterData formats them.
            objBoletoImp.DataEmissao = Globais.fnConverterData(CDate(p_objBoleto.DataEmissao))
            objBoletoImp.DataVencimento = Globais.fnConverterData(CDate(p_objBoleto.DataVencimento))
            objBoletoImp.Valor = p_objBoleto.ValorDocumento
            objBoletoImp.ValorLiquido = p_objBoleto.ValorLiquido
            objBoletoImp.SituacaoDoBoleto = "E"

            objBoletoImp.DataImpressao = Globais.fnConverterData(Now)
            objBoletoImp.HoraImpressao = Globais.fnConverterHora(Now)

            ' Carteira and the trimmed nosso número are strings converted implicitly to Integer
            ' and Long. A non-numeric value throws InvalidCastException.
            objBoletoImp.DigitoVerificador = fnDigitoVerificadorNossoNumero(p_objBanco.Carteira, p_objBoleto.NossoNumero.Trim)
            objBoletoImp.NossoNumero = p_objBoleto.NossoNumero
            objBoletoImp.LinhaDigitavel = p_objBoleto.LinhaDigitavel
            objBoletoImp.CodigoDeBarra = p_objBoleto.CodigoDeBarras
            objBoletoImp.CodigioCarteira = Format(CInt(p_objBanco.Carteira), "00")

            objBoletoImp.EnderecoBeneficiario = p_objBanco.EnderecoDaEmpresa
            ' The CNPJ is parsed as a number and masked, so "12345678000195" becomes
            ' "12.345.678/0001-95". A non-numeric value throws FormatException.
            objBoletoImp.CnpjBeneficiario = String.Format("{0:00\.000\.000/0000-00}", Long.Parse(p_objBanco.CnpjDaEmpresa.Trim))
            objBoletoImp.RazaoSocialBeneficiario = p_objBanco.RazaoSocialDaEmpresa

            objBoletoImp.RazaoSocialDoCliente = p_objBoleto.RazaoSocialDoCliente
            objBoletoImp.EnderecoDoCliente = p_objBoleto.EnderecoDoCliente
            objBoletoImp.NumeroDoCliente = p_objBoleto.NumeroDoCliente
            objBoletoImp.CEPDoCliente = p_objBoleto.CEPDoCliente
            objBoletoImp.BairroDoCliente = p_objBoleto.BairroDoCliente
            objBoletoImp.CidadeDoCliente = p_objBoleto.CidadeDoCliente
            objBoletoImp.UFDoCliente = p_objBoleto.UFDoCliente
            objBoletoImp.CPFDoCliente = p_objBoleto.CPFCNPJ

            Return objBoletoImp
        Catch ex As Exception
            Throw
        End Try
    End Function

    Private Function fnDigitoVerificadorNossoNumero(carteira As Integer, nossoNumero As Long) As String
        Dim strRetorno As String
        strRetorno = ""
        Try
            ' The carteira is formatted to 2 digits and the nosso número to 11, so carteira 9 and
            ' nosso número 123 give "0900000000123". Calcula_MOD11_Base7 then takes that 13-digit
            ' string.
            strRetorno = strRetorno & clsCalculos.Calcula_MOD11_Base7(Format(carteira, "00") & Format(nossoNumero, "00000000000"))
            Return strRetorno
        Catch ex As Exception
            Throw
        End Try
    End Function

    ''' <summary>
    ''' The message is split on ";" into up to four instructions, and parts past the fourth are
    ''' dropped. With fewer than four parts the catch fills the first instructions with the parts
    ''' present and blanks the rest.
    ''' </summary>
    Private Function fnCarregaInstrucoes(p_objBoleto As clsBoletoImp, p_strMensagem As String) As clsBoletoImp
        ' A Nothing message raises NullReferenceException, which this Catch does not handle.
        Try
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

    Private Sub sbValidarArquivo(p_strLinha As String)
        Try
            ' A first line shorter than 79 characters makes Substring throw
            ' ArgumentOutOfRangeException instead of producing these messages.
            If p_strLinha.Substring(0, 9) <> "02RETORNO" Then
                Throw New Exception("O arquivo selecionado não é de retorno.")
            End If
            If p_strLinha.Substring(76, 3) <> "422" Then
                Throw New Exception("O arquivo de retorno não é do Banco Safra(422).")
            End If
        Catch ex As Exception
            Throw
        End Try
    End Sub

    Private Function fnMontaDetalhe(p_strLinha As String) As clsDadosRetorno
        Try
            Dim objDadosRetorno As clsDadosRetorno = Nothing
            ' All offsets below are zero-based positions in the 400-character detail line.
            If p_strLinha.Length = 400 Then
                If p_strLinha.Substring(0, 1) = "1" Then
                    ' DataPagamento reorders the ddMMyy at 94 to 99: "150324" becomes "20" & "24"
                    ' & "03" & "15" = "20240315". The values are read in cents, so "00000015000"
                    ' becomes 150.
                    objDadosRetorno = New clsDadosRetorno With
                        {
                            .Carteira = p_strLinha.Substring(106, 2),
                            .Agencia = p_strLinha.Substring(26, 4),
                            .Conta = p_strLinha.Substring(30, 8),
                            .NossoNumero = p_strLinha.Substring(129, 18),
                            .Valor = CDbl(p_strLinha.Substring(152, 11)) / 100,
                            .ValorPago = CDbl(p_strLinha.Substring(253, 11)) / 100,
                            .DataPagamento = fnFormatarData("20" & p_strLinha.Substring(98, 2) & p_strLinha.Substring(96, 2) & p_strLinha.Substring(94, 2)),
                            .CodigoOcorrencia = p_strLinha.Substring(9, 2),
                            .MotivoOcorrencia = fnIdentificaMotivos(p_strLinha.Substring(108, 2), p_strLinha.Substring(11, 10))
                    }
                End If
            End If
            Return objDadosRetorno
        Catch ex As Exception
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Reads five 2-character motive codes and drops repeats, keeping the order in which each code
    ''' first appears. It joins their descriptions, each followed by "|". With "0303000017", the
    ''' codes are 03, 03, 00, 00 and 17, and the unique codes are 03, 00 and 17, so there are three
    ''' descriptions plus a trailing "|". The text must have at least 10 characters.
    ''' </summary>
    Private Function fnIdentificaMotivos(p_strCodOcorrencia As String, p_strCodigosTexto As String) As String
        Try
            Dim objMotivos As New List(Of String)
            Dim blnAddDescricao As Boolean
            objMotivos.Add(p_strCodigosTexto.Substring(0, 2))
            For intIndex = 2 To 8 Step 2
                blnAddDescricao = True
                For Each codigo In objMotivos
                    If codigo = p_strCodigosTexto.Substring(intIndex, 2) Then
                        blnAddDescricao = False
                    End If
                Next
                If blnAddDescricao Then
                    objMotivos.Add(p_strCodigosTexto.Substring(intIndex, 2))
                End If
            Next
            Dim objTextoDescricao As New StringBuilder
            For Each codigo In objMotivos
                objTextoDescricao.Append(clsMotivoBradesco.fnBuscarDescricao(p_strCodOcorrencia, codigo) & "|")
            Next
            Return objTextoDescricao.ToString
        Catch ex As Exception
            Throw
        End Try
    End Function
End Class
